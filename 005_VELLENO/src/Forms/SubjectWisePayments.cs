/*
 * Builds a subject-wise payment report. The user picks a course, then a subject from that course,
 * a From/To date range and the student statuses to include; View then runs the queries on a
 * BackgroundWorker while a modal processing dialog is shown. The worker sets the shared fields
 * paymentfound and noStudent and, on success, builds a Crystal report with its parameters on a
 * receipt form held in obj. The completion handler reads those fields and either warns and
 * disposes that form or shows it. Choosing a course reloads the subject list, and neither date
 * picker may pass today.
 */
namespace VELLENO.Forms
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Windows;
    using System.Windows.Forms;

    using VELLENO;
    using VELLENO.Class;
    using VELLENO.Reports.ReportsForm;
    using VELLENO.Reports.RptReports;
    using VELLENO.UserComponents;
    using CrystalDecisions.CrystalReports.Engine;
    using CrystalDecisions.Shared;


    public class SubjectWisePayments : Form
    {
        private ComButton comButton1;
        private ComButton comButton2;
        private ClsComboBox cmbCourse;
        private ClsComboBox cmbSubject;
        private CheckBox chkActive, chkArchive, chkInactive;
        private IContainer components;
        private DataSet ds = new DataSet();
        private DateTimePicker dateTimePicker1;
        private DateTimePicker dateTimePicker2;
        private GroupBox groupBox5;
        private Label label1;
        private Label label10;
        private Label label2;
        private Label label9;
        private Label lblShowLastPaymentDate, lblLastAttTaken;
        private DataSet repds = new DataSet();
        /// <summary>
        /// Created anew on each View click; its DoWork reads these form fields and controls and
        /// writes results back into obj and the two flags below.
        /// </summary>
        private BackgroundWorker worker;
        private processing process;
        /// <summary>
        /// Copied from the combos before the worker starts, so the report parameters match the
        /// selection made at click time.
        /// </summary>
        private string subjectname;
        private string subjectid;
        private string coursename;
        /// <summary>
        /// Set by the ValueChanged handlers; strRestrictDt tells funRestrDt which picker to reset
        /// ("todate" means dateTimePicker2).
        /// </summary>
        private DateTime restrictDt;
        private string strRestrictDt = "";
        private Validation val = new Validation();
        /// <summary>
        /// Comma-separated StudStatus codes built in worker_DoWork from the three check boxes and
        /// used inside an SQL IN list.
        /// </summary>
        private string strStatus = "";
        private clsGetData GetData = new clsGetData();

        private ObjectClass obj = new ObjectClass();
        /// <summary>
        /// Both flags are written by the worker and read in worker_RunWorkerCompleted to choose the
        /// message. noStudent is only assigned when payments were found.
        /// </summary>
        private bool paymentfound = false;
        private bool noStudent = false;

        public SubjectWisePayments()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Checks run in order: course, subject, date order, at least one status. dateTimePicker2
        /// is the From picker and dateTimePicker1 the To picker, so the test rejects a From date
        /// later than To.
        /// </summary>
        private void comButton1_Click(object sender, EventArgs e)
        {
            // Index 0 in both combos is the "Select" placeholder row, so only an index above 0
            // counts as a real choice.
            if (cmbCourse.SelectedIndex > 0)
            {
                if (cmbSubject.SelectedIndex > 0)
                {
                    if (dateTimePicker2.Value.Date > dateTimePicker1.Value.Date)
                    {
                        getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                        return;
                    }
                    if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
                    {
                        getSettings.Message_Warning("Select at least one option for report generation");
                        return;
                    }

                    subjectid = cmbSubject.SelectedValue.ToString();
                    subjectname = cmbSubject.Text;
                    coursename = cmbCourse.Text;

                    process = new processing();
                    // The receipt form is created on the UI thread before the worker starts; the
                    // worker only attaches the report and parameters to it.
                    obj.studReceipt = new frmStdRecipt();
                    obj.studReceipt.MdiParent = MdiParent;

                    worker = new BackgroundWorker();
                    worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    // RunWorkerAsync returns at once, and ShowDialog then blocks until
                    // worker_RunWorkerCompleted closes the dialog, which keeps the form modal for
                    // the whole run.
                    worker.RunWorkerAsync();

                    process.ShowDialog();
                    process.Dispose();
                    return;

                }

                getSettings.Message_Warning("Please select subject.");
                cmbSubject.Focus();
                return;
            }
            getSettings.Message_Warning("Please select course.");
            cmbCourse.Focus();
        }

        /// <summary>
        /// Gathers the ID lists for the subject, loads the installment rows in the date range and
        /// the matching students, and puts the Configuration, InstallmentDetails and StudentReg
        /// tables into reportds in that order before binding them to the report.
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {

            DataSet tmpds = new DataSet();
            DataSet rptds = new DataSet();
            DataSet stmpds = new DataSet();
            DataSet mulCourse = new DataSet();
            DataSet reportds = new DataSet();


            paymentfound = true;

            // Each list starts with "0" so the IN clauses are never empty; for StudIDs 7 and 9
            // studIds becomes "0,7,9".
            string studIds = "0", payIds = "0", multiStudIds = "0";

            tmpds = GetData.getInfo("select StudID from PaymentDetails where CourseID=" + subjectid, "StudentCourse");

            for (int i = 0; i < tmpds.Tables[0].Rows.Count; i++)
            {
                studIds += "," + tmpds.Tables[0].Rows[i][0].ToString();
            }

            // Payments tied to a single course are selected by PayID; payments spanning several
            // courses are handled below by StudID and filtered by SubjectID in the distribution
            // table.
            tmpds = GetData.getInfo("select PayID from PaymentDetails where MultipleCourseIds=false and CourseID=" + subjectid, "PaymentDetails");

            for (int i = 0; i < tmpds.Tables[0].Rows.Count; i++)
            {
                payIds = payIds + "," + tmpds.Tables[0].Rows[i][0].ToString();
            }

            tmpds = GetData.getInfo("select StudID from PaymentDetails where MultipleCourseIds=true and CourseID=" + subjectid, "PaymentDetails");

            for (int i = 0; i < tmpds.Tables[0].Rows.Count; i++)
            {
                multiStudIds = multiStudIds + "," + tmpds.Tables[0].Rows[i][0].ToString();
            }

            tmpds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            reportds.Tables.Add(tmpds.Tables[0].Copy());




            // The # signs delimit date literals in this SQL dialect, and the range runs from
            // dateTimePicker2 (From) to dateTimePicker1 (To).
            rptds = GetData.getInfo("SELECT id.PayID, id.StudID, swd.PaidAmount AS StudPay,id.InstallmentAmount ,id.PayDate,id.InstallmentDate,id.ReceiptNo,id.ChequeNo,id.BankName FROM InstallmentDetails AS id INNER JOIN SubjectWisePaymentDistrinbution AS swd ON id.InstID = swd.InstID WHERE id.PayID IN (" + payIds + ") AND id.StudPay>0  AND id.PayDate BETWEEN #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker2.Value.Date) + "# AND #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker1.Value.Date) + "#", "InstallmentDetails");

            mulCourse = GetData.getInfo("Select InstallmentDetails.PayID,InstallmentDetails.StudID,SubjectWisePaymentDistrinbution.PaidAmount as StudPay,InstallmentDetails.InstallmentAmount,InstallmentDetails.PayDate,InstallmentDetails.InstallmentDate,InstallmentDetails.ReceiptNo,InstallmentDetails.ChequeNo,InstallmentDetails.BankName From InstallmentDetails inner join SubjectWisePaymentDistrinbution on InstallmentDetails.InstID = SubjectWisePaymentDistrinbution.InstID  where InstallmentDetails.StudID IN " +
                    " (" + multiStudIds + ") AND InstallmentDetails.StudPay > 0 and SubjectWisePaymentDistrinbution.SubjectID=" + subjectid + "  and PayDate between #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker2.Value.Date) + "# and #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker1.Value.Date) + "# and SubjectWisePaymentDistrinbution.PaidAmount>0", "InstallmentDetails");


            // Both queries name their table "InstallmentDetails", so Merge adds the multi-course
            // rows into the same table as the single-course rows.
            if (mulCourse.Tables[0].Rows.Count > 0)
            {
                rptds.Merge(mulCourse);
            }


            // With no installment rows at all, the worker stops here and the completion handler
            // reports that no payments were found.
            if (rptds.Tables[0].Rows.Count <= 0)
            {
                paymentfound = false;
                return;
            }

            reportds.Tables.Add(rptds.Tables[0].Copy());

            // The code trims the trailing comma: Active alone gives "1", Active plus Inactive
            // gives "1,2", and all three give "1,2,3". The Click handler guarantees at least one
            // box is checked, so the IN list is never empty.
            strStatus = "";
            if (chkActive.Checked)
                strStatus = 1 + ",";
            if (chkInactive.Checked)
                strStatus = strStatus + 2 + ",";
            if (chkArchive.Checked)
                strStatus = strStatus + 3;
            strStatus = strStatus.TrimEnd(',');

            tmpds = GetData.getInfo("Select StudID as StudID,FName as FName,LName as LName,RegistrationNumber as RegistrationNumber,iif(StudStatus=1,'Active',iif(StudStatus=2,'Inactive','Archive')) as StudStatus From StudentReg where StudID IN (" + studIds + ") AND StudStatus IN (" + strStatus + ")", "StudentReg");
            if (tmpds.Tables[0].Rows.Count < 1)
            {
                noStudent = true;
                return;
            }
            else
            {
                noStudent = false;
            }

            // Students who have any multi-course payment get a "*" prefixed to their first name
            // (column 1) so the report can mark them.
            List<string> multiCStudents = new List<string>();
            stmpds = GetData.getInfo("select StudID from PaymentDetails where StudID in (" + studIds + ") and MultipleCourseIds=true", "IsMultiSubjectPay");
            for (int i = 0; i < stmpds.Tables[0].Rows.Count; i++)
            {
                multiCStudents.Add(stmpds.Tables[0].Rows[i][0].ToString());
            }

            for (int i = 0; i < tmpds.Tables[0].Rows.Count; i++)
            {
                if (multiCStudents.Contains(tmpds.Tables[0].Rows[i][0].ToString()))
                    tmpds.Tables[0].Rows[i][1] = "*" + tmpds.Tables[0].Rows[i][1].ToString();
            }

            reportds.Tables.Add(tmpds.Tables[0].Copy());


            // Names and values are paired by index: 0 sname, 1 from, 2 to, 3 cname.
            obj.studReceipt.paramNames = new object[4];
            obj.studReceipt.paramValues = new object[4];

            obj.studReceipt.paramNames[3] = "cname";
            obj.studReceipt.paramNames[0] = "sname";
            obj.studReceipt.paramNames[1] = "from";
            obj.studReceipt.paramNames[2] = "to";

            obj.studReceipt.paramValues[0] = subjectname;
            obj.studReceipt.paramValues[1] = dateTimePicker2.Value;
            obj.studReceipt.paramValues[2] = dateTimePicker1.Value;
            obj.studReceipt.paramValues[3] = coursename;

            VELLENO.Reports.RptReports.SubjectWisePayments crystalReport = new VELLENO.Reports.RptReports.SubjectWisePayments();
            // The report's "Images" table gets the logo separately; SetDataSource then binds the
            // three tables gathered above.
            crystalReport.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            crystalReport.SetDataSource(reportds);
            obj.studReceipt.crystalReport = crystalReport;



        }

        /// <summary>
        /// Runs after DoWork ends, success or failure. It closes the processing dialog first so
        /// that ShowDialog in the Click handler returns. Every outcome except a shown report
        /// disposes the receipt form.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            if (e.Error != null)
            {
                getSettings.Message_Warning("Unable to generate report.");
                this.obj.studReceipt.Dispose();
                return;
            }
            if (!paymentfound)
            {
                getSettings.Message_Warning("No payments found for selected subject.");
                this.obj.studReceipt.Dispose();
                return;
            }
            else
            {
                if (noStudent)
                {
                    getSettings.Message_Warning("No payments received in selected date range");
                    this.obj.studReceipt.Dispose();
                    return;
                }
                else
                    this.obj.studReceipt.Show();
            }
        }

        /// <summary>
        /// Lays out the controls in one group box. All three status boxes start checked,
        /// dateTimePicker2 sits beside the "From Date" label and dateTimePicker1 beside "To Date",
        /// and the combo, pickers and buttons are wired to their handlers.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this.lblShowLastPaymentDate = new System.Windows.Forms.Label();
            this.lblLastAttTaken = new System.Windows.Forms.Label();
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.label2 = new System.Windows.Forms.Label();
            this.cmbSubject = new VELLENO.UserComponents.ClsComboBox(this.components);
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
            this.groupBox5.Controls.Add(this.lblShowLastPaymentDate);
            this.groupBox5.Controls.Add(this.lblLastAttTaken);
            this.groupBox5.Controls.Add(this.chkArchive);
            this.groupBox5.Controls.Add(this.chkInactive);
            this.groupBox5.Controls.Add(this.chkActive);
            this.groupBox5.Controls.Add(this.label2);
            this.groupBox5.Controls.Add(this.cmbSubject);
            this.groupBox5.Controls.Add(this.cmbCourse);
            this.groupBox5.Controls.Add(this.label1);
            this.groupBox5.Controls.Add(this.comButton2);
            this.groupBox5.Controls.Add(this.comButton1);
            this.groupBox5.Controls.Add(this.dateTimePicker1);
            this.groupBox5.Controls.Add(this.label9);
            this.groupBox5.Controls.Add(this.dateTimePicker2);
            this.groupBox5.Controls.Add(this.label10);
            this.groupBox5.Location = new System.Drawing.Point(12, 30);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(314, 240);
            this.groupBox5.TabIndex = 8;
            this.groupBox5.TabStop = false;
            this.groupBox5.Text = "Subject Wise Payment Received";
            // 
            // lblShowLastPaymentDate
            // 
            this.lblShowLastPaymentDate.AutoSize = true;
            this.lblShowLastPaymentDate.ForeColor = System.Drawing.Color.Red;
            this.lblShowLastPaymentDate.Location = new System.Drawing.Point(191, 174);
            this.lblShowLastPaymentDate.Name = "lblShowLastPaymentDate";
            this.lblShowLastPaymentDate.Size = new System.Drawing.Size(36, 13);
            this.lblShowLastPaymentDate.TabIndex = 58;
            this.lblShowLastPaymentDate.Text = "Date :";
            this.lblShowLastPaymentDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // lblLastAttTaken
            // 
            this.lblLastAttTaken.ForeColor = System.Drawing.Color.Red;
            this.lblLastAttTaken.Location = new System.Drawing.Point(87, 174);
            this.lblLastAttTaken.Name = "lblLastAttTaken";
            this.lblLastAttTaken.Size = new System.Drawing.Size(111, 13);
            this.lblLastAttTaken.TabIndex = 57;
            this.lblLastAttTaken.Text = "Last Payment Taken :";
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Checked = true;
            this.chkArchive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkArchive.Location = new System.Drawing.Point(195, 149);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 20;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Checked = true;
            this.chkInactive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkInactive.Location = new System.Drawing.Point(120, 149);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 19;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(54, 149);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 18;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(41, 37);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(46, 13);
            this.label2.TabIndex = 14;
            this.label2.Text = "Course :";
            // 
            // cmbSubject
            // 
            this.cmbSubject.FormattingEnabled = true;
            this.cmbSubject.Location = new System.Drawing.Point(119, 65);
            this.cmbSubject.Name = "cmbSubject";
            this.cmbSubject.Size = new System.Drawing.Size(121, 21);
            this.cmbSubject.TabIndex = 13;
            // 
            // cmbCourse
            // 
            this.cmbCourse.FormattingEnabled = true;
            this.cmbCourse.Location = new System.Drawing.Point(119, 37);
            this.cmbCourse.Name = "cmbCourse";
            this.cmbCourse.Size = new System.Drawing.Size(121, 21);
            this.cmbCourse.TabIndex = 11;
            this.cmbCourse.SelectedIndexChanged += new System.EventHandler(this.cmbCourse_SelectedIndexChanged);
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(41, 68);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(49, 13);
            this.label1.TabIndex = 10;
            this.label1.Text = "Subject :";
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(177, 200);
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
            this.comButton1.Location = new System.Drawing.Point(83, 201);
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
            this.dateTimePicker1.Location = new System.Drawing.Point(119, 120);
            this.dateTimePicker1.Name = "dateTimePicker1";
            this.dateTimePicker1.Size = new System.Drawing.Size(104, 20);
            this.dateTimePicker1.TabIndex = 7;
            this.dateTimePicker1.ValueChanged += new System.EventHandler(this.dateTimePicker1_ValueChanged);
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(41, 120);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(52, 13);
            this.label9.TabIndex = 6;
            this.label9.Text = "To Date :";
            // 
            // dateTimePicker2
            // 
            this.dateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dateTimePicker2.Location = new System.Drawing.Point(119, 91);
            this.dateTimePicker2.Name = "dateTimePicker2";
            this.dateTimePicker2.Size = new System.Drawing.Size(104, 20);
            this.dateTimePicker2.TabIndex = 5;
            this.dateTimePicker2.ValueChanged += new System.EventHandler(this.dateTimePicker2_ValueChanged);
            // 
            // label10
            // 
            this.label10.Location = new System.Drawing.Point(41, 95);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(62, 13);
            this.label10.TabIndex = 4;
            this.label10.Text = "From Date :";
            // 
            // SubjectWisePayments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox5);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "SubjectWisePayments";
            this.Text = "SubjectWisePayments";
            this.Load += new System.EventHandler(this.SubjectWisePayments_Load);
            this.Resize += new System.EventHandler(this.SubjectWisePayments_Resize);
            this.groupBox5.ResumeLayout(false);
            this.groupBox5.PerformLayout();
            this.ResumeLayout(false);

        }

        /// <summary>
        /// Disposes the component container that owns the custom combos and buttons, then the form
        /// itself.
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
        /// Applies the application date format to both pickers, fills the course combo and shows
        /// the pay date of the highest InstID with a nonzero StudPay.
        /// </summary>
        private void SubjectWisePayments_Load(object sender, EventArgs e)
        {
            dateTimePicker1.Format = DateTimePickerFormat.Custom;
            dateTimePicker2.Format = DateTimePickerFormat.Custom;
            dateTimePicker1.CustomFormat= getSettings.s_sDateFormat;
            dateTimePicker2.CustomFormat = getSettings.s_sDateFormat;

            GetData.Fillcombo(cmbCourse, "Course", "Name", "CourseID", true, "Name");
            DataSet ds = new DataSet();
            ds = GetData.getInfo("Select max(InstID) from InstallmentDetails where StudPay<>0", "InstallmentDetails");
            // Max over no rows yields a null value whose string form is empty, so both "last
            // payment" labels are hidden.
            if (ds.Tables[0].Rows[0][0].ToString() != "")
            {
                ds = GetData.getInfo("Select PayDate from InstallmentDetails where InstID=" +
                     Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString()), "InstallmentDetails");
                DateTime payDate = new DateTime();
                payDate = Convert.ToDateTime(ds.Tables[0].Rows[0][0].ToString());
                lblShowLastPaymentDate.Text = payDate.ToString(getSettings.s_sDateFormat);
            }
            else
            {
                lblShowLastPaymentDate.Visible = false;
                lblLastAttTaken.Visible = false;
            }
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void SubjectWisePayments_Resize(object sender, EventArgs e)
        {
            this.val.SetFrmSize(this);
        }

        /// <summary>
        /// Rebuilds the subject list with a leading (0, "Select") row, so index 0 stays the
        /// placeholder that comButton1_Click rejects. Choosing the course placeholder leaves the
        /// previous subject list in place.
        /// </summary>
        private void cmbCourse_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cmbCourse.SelectedIndex > 0)
            {
                DataSet cms1 = GetData.getInfo("select CourseID, Name from SubjectCourse where CourseID>0 and Course="
                + cmbCourse.SelectedValue + "", "Course");
                DataTable dTable = new DataTable("SubjectCourse");
                DataSet ds=new DataSet();
                dTable.Columns.Add("CourseID");
                dTable.Columns.Add("Name");
                DataRowCollection drc1 = dTable.Rows;
                drc1.Add(0, "Select");
                ds.Tables.Add(dTable);
                for (int i = 0; i <= cms1.Tables[0].Rows.Count - 1; i++)
                {
                    DataRowCollection drc = ds.Tables[0].Rows;
                    drc.Add(cms1.Tables[0].Rows[i].ItemArray[0], cms1.Tables[0].Rows[i].ItemArray[1]);
                }
                cmbSubject.ValueMember = "CourseID";
                cmbSubject.DisplayMember = "Name";
                cmbSubject.DataSource = ds.Tables[0];
            }
        }

        private void dateTimePicker2_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dateTimePicker2.Value.Date;
            strRestrictDt = "todate";
            this.funRestrDt();
        }

        private void dateTimePicker1_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dateTimePicker1.Value.Date;
            strRestrictDt = "";
            this.funRestrDt();
        }

        /// <summary>
        /// When the changed picker's date is after today, it resets that picker to today and
        /// focuses it. Setting Value raises ValueChanged again, but today is not later than today,
        /// so the second call stops.
        /// </summary>
        public void funRestrDt()
        {
            if (restrictDt > DateTime.Now.Date)
            {
                if (strRestrictDt == "todate")
                {
                    dateTimePicker2.Value = DateTime.Now.Date;
                    dateTimePicker2.Focus();
                }
                else
                {
                    dateTimePicker1.Value = DateTime.Now.Date;
                    dateTimePicker1.Focus();
                }
                return;
            }
        }
    }
}
