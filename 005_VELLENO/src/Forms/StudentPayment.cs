/*
 * Builds a student payment report in a Windows form. The user picks which student statuses to
 * include, chooses a student from a combo or types a registration number, and can limit payments
 * to a pay-date range. The status checkboxes refill the student combo through funFillStud_ddl, and
 * the search box moves the combo selection. The View button copies the chosen values into fields
 * and starts a BackgroundWorker that queries payments and binds a report into a receipt form. A
 * modal processing dialog stays open until the completed handler closes it and either shows or
 * disposes that receipt form.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Collections;
using VELLENO.Class;
using VELLENO.UserComponents;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;
namespace VELLENO.Forms
{
    /// <summary>
    /// Borderless form whose size is set by the Validation helper whenever it is resized.
    /// </summary>
    public class StudentPayment : Form
    {
        private System.ComponentModel.IContainer components = null;
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        /// <summary>
        /// obj carries the receipt form from the click handler to the worker, which attaches the
        /// report, and on to the completed handler.
        /// </summary>
        ObjectClass obj = new ObjectClass();
        /// <summary>
        /// ds is reassigned by both worker methods to the Configuration query result; ds2 holds
        /// each subject lookup in worker_DoWork.
        /// </summary>
        DataSet ds = new DataSet();
        DataSet ds2 = new DataSet();
        DataSet repds = new DataSet();
        BackgroundWorker worker;
        processing process;
        /// <summary>
        /// Written by the worker method and read by the completed handler to decide whether the
        /// receipt form is shown or disposed.
        /// </summary>
        private bool paymentfound = false;
      
        /// <summary>
        /// studentname, studentid and regNo are copied from the controls on the UI thread before
        /// the worker starts; subjectids is reset to "0" for each installment row in worker_DoWork
        /// and grown with comma-separated IDs.
        /// </summary>
        string studentname, studentid, subjects = "",subjectids="0";
        /// <summary>
        /// Comma-separated status codes for the checked boxes (1 Active, 2 Inactive, 3 Archive),
        /// rebuilt on every refill of the student combo.
        /// </summary>
        string strStatus = "";
        string regNo = "";
        private GroupBox groupBox4;
        private ComButton viewStudentPayment;
        private ClsComboBox ddlStudent;
        private ComButton comButton2;
        private RadioButton rdbRegNo;
        private clsAlphaNumTbx txtRegNo;
        private RadioButton rdbname;
        private PictureBox pbMagn;
        private clsChar txtIncrementSearch;
        private CheckBox chkArchive;
        private CheckBox chkInactive;
        private CheckBox chkActive;
        private Panel pnlDate;
        private DateTimePicker dtpToDt;
        private Label label2;
        private DateTimePicker dtpFromDt;
        private Label label1;
        private CheckBox chkPayDate;
        private Label label3;
        cClass oClass = new cClass();
        public StudentPayment()
        {
            InitializeComponent();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Every control sits inside groupBox4 and the date pickers sit in pnlDate. pnlDate starts
        /// disabled, txtRegNo starts hidden, the student-name radio starts checked, and only Active
        /// is checked among the status boxes.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(StudentPayment));
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this.label3 = new System.Windows.Forms.Label();
            this.pnlDate = new System.Windows.Forms.Panel();
            this.dtpToDt = new System.Windows.Forms.DateTimePicker();
            this.label2 = new System.Windows.Forms.Label();
            this.dtpFromDt = new System.Windows.Forms.DateTimePicker();
            this.label1 = new System.Windows.Forms.Label();
            this.chkPayDate = new System.Windows.Forms.CheckBox();
            this.chkArchive = new System.Windows.Forms.CheckBox();
            this.chkInactive = new System.Windows.Forms.CheckBox();
            this.chkActive = new System.Windows.Forms.CheckBox();
            this.pbMagn = new System.Windows.Forms.PictureBox();
            this.txtIncrementSearch = new VELLENO.UserComponents.clsChar(this.components);
            this.rdbRegNo = new System.Windows.Forms.RadioButton();
            this.txtRegNo = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.rdbname = new System.Windows.Forms.RadioButton();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.viewStudentPayment = new VELLENO.UserComponents.ComButton(this.components);
            this.ddlStudent = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.groupBox4.SuspendLayout();
            this.pnlDate.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pbMagn)).BeginInit();
            this.SuspendLayout();
            // 
            // groupBox4
            // 
            this.groupBox4.Controls.Add(this.label3);
            this.groupBox4.Controls.Add(this.pnlDate);
            this.groupBox4.Controls.Add(this.chkPayDate);
            this.groupBox4.Controls.Add(this.chkArchive);
            this.groupBox4.Controls.Add(this.chkInactive);
            this.groupBox4.Controls.Add(this.chkActive);
            this.groupBox4.Controls.Add(this.pbMagn);
            this.groupBox4.Controls.Add(this.txtIncrementSearch);
            this.groupBox4.Controls.Add(this.rdbRegNo);
            this.groupBox4.Controls.Add(this.txtRegNo);
            this.groupBox4.Controls.Add(this.rdbname);
            this.groupBox4.Controls.Add(this.comButton2);
            this.groupBox4.Controls.Add(this.viewStudentPayment);
            this.groupBox4.Controls.Add(this.ddlStudent);
            this.groupBox4.Location = new System.Drawing.Point(12, 30);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(393, 201);
            this.groupBox4.TabIndex = 4;
            this.groupBox4.TabStop = false;
            this.groupBox4.Text = "Student Payment Report";
            // 
            // label3
            // 
            this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 6.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label3.Location = new System.Drawing.Point(306, 92);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(85, 12);
            this.label3.TabIndex = 56;
            this.label3.Text = "(*User Define Only)";
            // 
            // pnlDate
            // 
            this.pnlDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlDate.Controls.Add(this.dtpToDt);
            this.pnlDate.Controls.Add(this.label2);
            this.pnlDate.Controls.Add(this.dtpFromDt);
            this.pnlDate.Controls.Add(this.label1);
            this.pnlDate.Enabled = false;
            this.pnlDate.Location = new System.Drawing.Point(105, 122);
            this.pnlDate.Name = "pnlDate";
            this.pnlDate.Size = new System.Drawing.Size(267, 22);
            this.pnlDate.TabIndex = 55;
            // 
            // dtpToDt
            // 
            this.dtpToDt.CustomFormat = "dd/MM/yyyy";
            this.dtpToDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpToDt.Location = new System.Drawing.Point(175, 1);
            this.dtpToDt.Name = "dtpToDt";
            this.dtpToDt.Size = new System.Drawing.Size(89, 20);
            this.dtpToDt.TabIndex = 3;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(149, 4);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(20, 13);
            this.label2.TabIndex = 2;
            this.label2.Text = "To";
            // 
            // dtpFromDt
            // 
            this.dtpFromDt.CustomFormat = "dd/MM/yyyy";
            this.dtpFromDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpFromDt.Location = new System.Drawing.Point(42, 1);
            this.dtpFromDt.Name = "dtpFromDt";
            this.dtpFromDt.Size = new System.Drawing.Size(89, 20);
            this.dtpFromDt.TabIndex = 1;
            // 
            // label1
            // 
            this.label1.Location = new System.Drawing.Point(3, 4);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(30, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "From";
            // 
            // chkPayDate
            // 
            this.chkPayDate.AutoSize = true;
            this.chkPayDate.Location = new System.Drawing.Point(30, 125);
            this.chkPayDate.Name = "chkPayDate";
            this.chkPayDate.Size = new System.Drawing.Size(70, 17);
            this.chkPayDate.TabIndex = 54;
            this.chkPayDate.Text = "Pay Date";
            this.chkPayDate.UseVisualStyleBackColor = true;
            this.chkPayDate.CheckedChanged += new System.EventHandler(this.chkPayDate_CheckedChanged);
            // 
            // chkArchive
            // 
            this.chkArchive.AutoSize = true;
            this.chkArchive.Location = new System.Drawing.Point(157, 27);
            this.chkArchive.Name = "chkArchive";
            this.chkArchive.Size = new System.Drawing.Size(62, 17);
            this.chkArchive.TabIndex = 53;
            this.chkArchive.Text = "Archive";
            this.chkArchive.UseVisualStyleBackColor = true;
            this.chkArchive.CheckedChanged += new System.EventHandler(this.chkArchive_CheckedChanged);
            // 
            // chkInactive
            // 
            this.chkInactive.AutoSize = true;
            this.chkInactive.Location = new System.Drawing.Point(90, 26);
            this.chkInactive.Name = "chkInactive";
            this.chkInactive.Size = new System.Drawing.Size(64, 17);
            this.chkInactive.TabIndex = 52;
            this.chkInactive.Text = "Inactive";
            this.chkInactive.UseVisualStyleBackColor = true;
            this.chkInactive.CheckedChanged += new System.EventHandler(this.chkInactive_CheckedChanged);
            // 
            // chkActive
            // 
            this.chkActive.AutoSize = true;
            this.chkActive.Checked = true;
            this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
            this.chkActive.Location = new System.Drawing.Point(30, 25);
            this.chkActive.Name = "chkActive";
            this.chkActive.Size = new System.Drawing.Size(56, 17);
            this.chkActive.TabIndex = 51;
            this.chkActive.Text = "Active";
            this.chkActive.UseVisualStyleBackColor = true;
            this.chkActive.CheckedChanged += new System.EventHandler(this.chkActive_CheckedChanged);
            // 
            // pbMagn
            // 
            this.pbMagn.Image = ((System.Drawing.Image)(resources.GetObject("pbMagn.Image")));
            this.pbMagn.Location = new System.Drawing.Point(265, 21);
            this.pbMagn.Name = "pbMagn";
            this.pbMagn.Size = new System.Drawing.Size(22, 26);
            this.pbMagn.TabIndex = 50;
            this.pbMagn.TabStop = false;
            // 
            // txtIncrementSearch
            // 
            this.txtIncrementSearch.Location = new System.Drawing.Point(292, 25);
            this.txtIncrementSearch.Name = "txtIncrementSearch";
            this.txtIncrementSearch.Size = new System.Drawing.Size(80, 20);
            this.txtIncrementSearch.TabIndex = 49;
            this.txtIncrementSearch.TextChanged += new System.EventHandler(this.txtIncrementSearch_TextChanged);
            // 
            // rdbRegNo
            // 
            this.rdbRegNo.AutoSize = true;
            this.rdbRegNo.Location = new System.Drawing.Point(27, 88);
            this.rdbRegNo.Name = "rdbRegNo";
            this.rdbRegNo.Size = new System.Drawing.Size(221, 17);
            this.rdbRegNo.TabIndex = 46;
            this.rdbRegNo.Text = "Search Payments by Registration Number";
            this.rdbRegNo.UseVisualStyleBackColor = true;
            this.rdbRegNo.CheckedChanged += new System.EventHandler(this.rdbRegNo_CheckedChanged);
            // 
            // txtRegNo
            // 
            this.txtRegNo.Location = new System.Drawing.Point(245, 88);
            this.txtRegNo.Name = "txtRegNo";
            this.txtRegNo.Size = new System.Drawing.Size(61, 20);
            this.txtRegNo.TabIndex = 45;
            this.txtRegNo.Visible = false;
            // 
            // rdbname
            // 
            this.rdbname.AutoSize = true;
            this.rdbname.Checked = true;
            this.rdbname.Location = new System.Drawing.Point(27, 55);
            this.rdbname.Name = "rdbname";
            this.rdbname.Size = new System.Drawing.Size(162, 17);
            this.rdbname.TabIndex = 44;
            this.rdbname.TabStop = true;
            this.rdbname.Text = "Search Payments by Student";
            this.rdbname.UseVisualStyleBackColor = true;
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(199, 164);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 23);
            this.comButton2.TabIndex = 43;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // viewStudentPayment
            // 
            this.viewStudentPayment.BackColor = System.Drawing.Color.Transparent;
            this.viewStudentPayment.Location = new System.Drawing.Point(124, 164);
            this.viewStudentPayment.Name = "viewStudentPayment";
            this.viewStudentPayment.Size = new System.Drawing.Size(65, 23);
            this.viewStudentPayment.TabIndex = 42;
            this.viewStudentPayment.Text = "View";
            this.viewStudentPayment.UseVisualStyleBackColor = false;
            this.viewStudentPayment.Click += new System.EventHandler(this.viewStudentPayment_Click);
            // 
            // ddlStudent
            // 
            this.ddlStudent.FormattingEnabled = true;
            this.ddlStudent.Location = new System.Drawing.Point(199, 54);
            this.ddlStudent.Name = "ddlStudent";
            this.ddlStudent.Size = new System.Drawing.Size(174, 21);
            this.ddlStudent.TabIndex = 40;
            // 
            // StudentPayment
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox4);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "StudentPayment";
            this.Text = "StudentPayment";
            this.Load += new System.EventHandler(this.StudentPayment_Load);
            this.Resize += new System.EventHandler(this.StudentPayment_Resize);
            this.groupBox4.ResumeLayout(false);
            this.groupBox4.PerformLayout();
            this.pnlDate.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pbMagn)).EndInit();
            this.ResumeLayout(false);
        }

        private void viewStudentPayment_Click(object sender, EventArgs e)
        {
            // The dialog is created before the worker starts, so the completed handler always has
            // a dialog to close.
            process = new processing(); 
            studentname = ddlStudent.Text;
            // With no selection the id falls back to "0", which the worker converts to student id
            // 0.
            studentid = ddlStudent.SelectedValue != null ? ddlStudent.SelectedValue.ToString() : "0";
            // A numeric registration number is left-padded with zeros to seven characters, so 123
            // becomes 0000123; other text is used trimmed but unpadded.
            if (GetData.IsNumeric(txtRegNo.Text.Trim())) { txtRegNo.Text = txtRegNo.Text.Trim().PadLeft(7, '0'); }
            regNo = txtRegNo.Text.Trim();
            // The receipt form is created here on the UI thread; the worker only attaches a report
            // to it, and the completed handler decides whether to show it.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;

            worker = new BackgroundWorker();
            worker.DoWork += new DoWorkEventHandler(worker_DoWork_Two);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            worker.RunWorkerAsync();
            // ShowDialog blocks until worker_RunWorkerCompleted closes the dialog.
            process.ShowDialog(); 
        }

        private void worker_DoWork_Two(object sender, DoWorkEventArgs e)
        {
            if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
            {
                getSettings.Message_Warning("Please select at least one status option for report generation.");
            }
            else
            {
                // Only one status code is passed on, taken in priority order Active, Inactive,
                // Archive; with Active and Archive both checked, inst is 1.
                int inst = 0;
                if (chkActive.Checked)
                { inst = 1; }
                else if (chkInactive.Checked)
                { inst = 2; }
                else if (chkArchive.Checked)
                { inst = 3; }

                string sCondition = "";

                // The range is written as #MM/dd/yyyy# literals around BETWEEN; with the box
                // unchecked the condition stays empty and no date filter is passed.
                if (chkPayDate.Checked == true)
                {
                    sCondition = " BETWEEN #" +
                            getSettings.get_set_Date_MMddyyyy(dtpFromDt.Value.Date) +
                            "#  AND #" + getSettings.get_set_Date_MMddyyyy(dtpToDt.Value.Date) + "# ";
                }

                string sRegNo = regNo;
                DataSet pds = new DataSet();
                // The first table of Configuration is copied into its own DataSet, which becomes
                // the report's main data source.
                ds = GetData.GetDataAsOut("Configuration");
                pds.Tables.Add(ds.Tables[0].Copy());
                int sid = Convert.ToInt32(studentid);

                // Both the combo's student id and the registration number are passed, whichever
                // search radio button is checked.
                DataSet dspaymentDetails = oClass.Fetch_PaymentDetails(sid, inst, sCondition, sRegNo);

                // paymentfound only records whether rows came back; the report is built and
                // attached either way.
                if (dspaymentDetails.Tables[0].Rows.Count > 0)
                {
                    paymentfound = true;
                }
                else
                {
                    paymentfound = false;
                }
               // The report takes the logo table, a copy of the payment rows and the configuration
               // DataSet as its sources.
               rptStudentPayment cryRpt = new rptStudentPayment();
               cryRpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
               cryRpt.Database.Tables["StudentPayment"].SetDataSource(dspaymentDetails.Tables[0].Copy());
               cryRpt.SetDataSource(pds);           
                obj.studReceipt.crystalReport = cryRpt;
            }
        }

        /// <summary>
        /// Builds one report row per installment of the selected student, adding the subject and
        /// course text found for it, then binds the rows to the StudentPayments report.
        /// </summary>
        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
            {

                getSettings.Message_Warning("Please select at least one status option for report generation.");
            }
            else
            {
                DataSet dsMultipleSubject = new DataSet();
                DataSet dsPaymentMode = new DataSet();
                DataSet pds = new DataSet();

                #region payment report with multiple course setting

                // paymentfound starts true and is cleared only when no installment rows come back.
                paymentfound = true;
                ds = GetData.GetDataAsOut("Configuration");
                pds.Tables.Add(ds.Tables[0].Copy());
                object[] oFld = { "PayID", 
                                    "StudID",
                                    "StudPay", 
                                    "InstallmentAmount",
                                    "PayDate",    
                                    "InstallmentDate", 
                                    "ReceiptNo",
                                    "ChequeNo",
                                    "BankName", 
                                    "InstID",
                                    "ProvReceipt"
                                }; 
                // Selects installments where StudID equals the chosen id and StudPay is greater
                // than zero; the 11 fields come back in oFld order, which the positional copy
                // below relies on.
                object[] oColumns = { "StudID", "StudPay" };
                object[] oValues = { studentid, 0 };
                object[] oOperator = { "=", ">" };
                ds = GetData.GetDataAsOutByCondition("InstallmentDetails", oFld, oFld, 11, 1, oColumns, oValues, oOperator);
                // The registration number is looked up once and written into every row.
                string RnO = GetData.getInfo("SELECT RegistrationNumber FROM StudentReg WHERE StudId=" + studentid);
                #endregion



                if (ds.Tables[0].Rows.Count > 0)
                {

                    DataTable dtStudentReport = new DataTable();
                    dtStudentReport.TableName = "StudentWisePayments";
                    dtStudentReport.Columns.Add("PayID", System.Type.GetType("System.Int32"));
                    dtStudentReport.Columns.Add("StudID", System.Type.GetType("System.Int32"));
                    dtStudentReport.Columns.Add("StudPay", System.Type.GetType("System.Int32"));
                    dtStudentReport.Columns.Add("InstallmentAmount", System.Type.GetType("System.Int32"));
                    dtStudentReport.Columns.Add("PayDate", System.Type.GetType("System.DateTime"));
                    dtStudentReport.Columns.Add("InstallmentDate", System.Type.GetType("System.DateTime"));
                    dtStudentReport.Columns.Add("ReceiptNo", System.Type.GetType("System.String"));
                    dtStudentReport.Columns.Add("ChequeNo", System.Type.GetType("System.String"));
                    dtStudentReport.Columns.Add("BankName", System.Type.GetType("System.String"));
                    dtStudentReport.Columns.Add("Subject", System.Type.GetType("System.String"));
                    dtStudentReport.Columns.Add("course", System.Type.GetType("System.String"));
                    dtStudentReport.Columns.Add("InstID", System.Type.GetType("System.Int32"));
                    dtStudentReport.Columns.Add("RegistrationNumber", System.Type.GetType("System.String"));
                    dtStudentReport.Columns.Add("ProvReceipt", System.Type.GetType("System.String"));

                    DataRow drStudentReport;

                    // bMultipleCourse, ht and CourseName live outside the loop. A row with no
                    // PaymentDetails match keeps the previous row's flag. In the multiple-course
                    // branch, course names accumulate across rows while ht keeps each CourseID
                    // from being listed twice.
                    bool bMultipleCourse = false;
                    Hashtable ht = new Hashtable();
                    string subjects = "", CourseName = "";
                  
                    foreach (DataRow dataRow in ds.Tables["InstallmentDetails"].Rows)
                    {
                        // subjects and subjectids restart for each row; subjectids starts at "0"
                        // so the IN list is never empty.
                        subjectids = "0";
                        subjects = "";
                        drStudentReport = dtStudentReport.NewRow();
                        drStudentReport["PayID"] = dataRow[0];
                        drStudentReport["StudID"] = dataRow[1];
                        drStudentReport["StudPay"] = dataRow[2];
                        drStudentReport["InstallmentAmount"] = dataRow[3];
                        drStudentReport["PayDate"] = dataRow[4];
                        drStudentReport["InstallmentDate"] = dataRow[5];
                        drStudentReport["ReceiptNo"] = dataRow[6];
                        drStudentReport["ChequeNo"] = dataRow[7];
                        drStudentReport["BankName"] = dataRow[8];
                        drStudentReport["InstID"] = dataRow[9];
                        drStudentReport["RegistrationNumber"] = RnO;
                        drStudentReport["ProvReceipt"] = dataRow[10];
                        dsMultipleSubject = GetData.getInfo("select MultipleCourseIds from PaymentDetails where StudID=" + dataRow[1] + " AND PayId=" + dataRow[0], "PaymentDetails");
                        dsPaymentMode = GetData.getInfo("SELECT PayId,StudId,CourseId,PaymentMode FROM PaymentDetails WHERE StudId="+ dataRow[1], "PD");
                        if (dsMultipleSubject.Tables[0].Rows.Count > 0)
                        {
                            // The MultipleCourseIds value of the first matching PaymentDetails row
                            // decides which branch builds the subject and course text.
                            bMultipleCourse = Convert.ToBoolean(dsMultipleSubject.Tables[0].Rows[0][0]);
                        }
                        
                        if (bMultipleCourse)
                        {
                            ds2 = GetData.getInfo("select SubjectID from SubjectWisePaymentDistrinbution where InstID=" + dataRow[9],"SubjectWisePaymentDistrinbution");
                            if (ds2.Tables[0].Rows.Count > 0)
                            {
                                for (int i = 0; i < ds2.Tables[0].Rows.Count; i++)
                                {
                                    subjectids = subjectids + ds2.Tables[0].Rows[i][0].ToString() + ",";
                                }
                            }
                            // Each subject name is appended, but a course name is appended only
                            // the first time its CourseID is seen in ht.
                            ds2 = GetData.getInfo("select sc.Name,c.CourseID, c.name  from SubjectCourse sc inner join Course c on sc.Course = c.CourseID where sc.CourseID in (" + subjectids + ")","SubjectCourse");
                            if (ds2.Tables[0].Rows.Count > 0)
                            {
                                for (int i = 0; i < ds2.Tables[0].Rows.Count; i++)
                                {
                                    subjects = subjects + ds2.Tables[0].Rows[i][0].ToString() + ",";
                                    if (!ht.Contains(ds2.Tables[0].Rows[i][1].ToString()))
                                    {
                                        CourseName = CourseName + ds2.Tables[0].Rows[i][2].ToString() + ",";
                                        ht.Add(ds2.Tables[0].Rows[i][1].ToString(), ds2.Tables[0].Rows[i][1].ToString());
                                    }
                                }
                            }
                            // Trailing commas are trimmed, so subjects A and B give "A,B".
                            drStudentReport["course"] = CourseName.TrimEnd(',');
                            drStudentReport["Subject"] = subjects.TrimEnd(',');
                        }
                        else
                        {
                            // For single-course payments only the first returned row supplies the
                            // subject and course; with no rows both columns stay null.
                            ds2 = GetData.getInfo("select sc.Name, c.name from SubjectCourse sc inner join Course c on sc.Course = c.CourseID where sc.CourseID in (select CourseID from PaymentDetails where PayID=" + dataRow[0] + ")", "PaymentDetails");
                            CourseName = "";
                            if (ds2.Tables[0].Rows.Count > 0)
                            {
                                subjects = ds2.Tables[0].Rows[0][0].ToString();
                                CourseName = ds2.Tables[0].Rows[0][1].ToString();
                                drStudentReport["course"] = CourseName;
                                drStudentReport["Subject"] = subjects;
                            }
                        }
                        dtStudentReport.Rows.Add(drStudentReport);
                
                    }
                    DataView dView = new DataView(dtStudentReport);
                    // The student name is passed to the report as the parameter sname.
                    obj.studReceipt.paramNames = new object[1];
                    obj.studReceipt.paramValues = new object[1];
                    obj.studReceipt.paramNames[0] = "sname";
                    obj.studReceipt.paramValues[0] = studentname;
                    StudentPayments cryRpt = new StudentPayments();
                    cryRpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                    // Rows are bound to the report table named StudentWisePayments, which matches
                    // dtStudentReport.TableName.
                    cryRpt.Database.Tables["StudentWisePayments"].SetDataSource(dView.Table);
                    cryRpt.SetDataSource(pds);
                    obj.studReceipt.crystalReport = cryRpt;
                }
                else
                {
                    paymentfound = false;
                }
            }
        }

        /// <summary>
        /// Runs on the UI thread after the worker finishes; the processing dialog is closed first
        /// so ShowDialog in the click handler returns.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            // If the worker threw, only the exception message is shown and the method returns
            // before the receipt form is shown.
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
                return;
            }
            // Without payments the receipt form is disposed; otherwise it opens as an MDI child of
            // this form's parent.
            if (!paymentfound)
            {
                getSettings.Message_Warning("Selected student has not given any installment.");
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }

        private void StudentPayment_Load(object sender, EventArgs e)
        {
            // Fills the student combo using the designer defaults, where only Active is checked.
            funFillStud_ddl();
        }

        private void StudentPayment_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void rdbRegNo_CheckedChanged(object sender, EventArgs e)
        {
            // The radio buttons only swap which input is visible; the hidden one keeps its value
            // and both are still read by View.
            if (rdbRegNo.Checked)
            {
                ddlStudent.Visible = false;
                txtRegNo.Visible = true;
            }
            else
            {
                ddlStudent.Visible = true;
                txtRegNo.Visible = false;
            }
        }

        private void txtIncrementSearch_TextChanged(object sender, EventArgs e)
        {
            // FindString returns the first item starting with the typed text, or -1, in which case
            // the current selection stays.
            int index = ddlStudent.FindString(txtIncrementSearch.Text);
            if (index >= 0)
            {
                ddlStudent.SelectedIndex = index;
            }
        }

        private void chkActive_CheckedChanged(object sender, EventArgs e)
        {
            // Builds the status list, e.g. Active and Archive give "1,3" and Active alone gives
            // "1,"; funFillStud_ddl rebuilds the same string before using it.
            strStatus = "";
            if (chkActive.Checked) { strStatus = 1 + ","; }
            if (chkInactive.Checked) { strStatus = strStatus + 2 + ","; }
            if (chkArchive.Checked) { strStatus = strStatus + 3; }
            funFillStud_ddl();
        }

        private void chkInactive_CheckedChanged(object sender, EventArgs e)
        {
            // Same status rebuild as chkActive_CheckedChanged, triggered by the Inactive box.
            strStatus = "";
            if (chkActive.Checked) { strStatus = 1 + ","; }
            if (chkInactive.Checked) { strStatus = strStatus + 2 + ","; }
            if (chkArchive.Checked) { strStatus = strStatus + 3; }
            funFillStud_ddl();
          
        }

        private void chkArchive_CheckedChanged(object sender, EventArgs e)
        {
            // Same status rebuild as chkActive_CheckedChanged, triggered by the Archive box.
            strStatus = "";
            if (chkActive.Checked) { strStatus = 1 + ","; }
            if (chkInactive.Checked) { strStatus = strStatus + 2 + ","; }
            if (chkArchive.Checked) { strStatus = strStatus + 3; }
            funFillStud_ddl();
        }

        /// <summary>
        /// Refills ddlStudent with registered students whose status is among the checked ones,
        /// showing first, middle and last name joined by spaces and using StudID as the value.
        /// </summary>
        private void funFillStud_ddl()
        {
            // The pickers take the application's date format here, replacing the dd/MM/yyyy set in
            // the designer.
            dtpFromDt.Format = DateTimePickerFormat.Custom;
            dtpToDt.Format = DateTimePickerFormat.Custom;
            dtpFromDt.CustomFormat = getSettings.s_sDateFormat;
            dtpToDt.CustomFormat = getSettings.s_sDateFormat;

            // With no status checked, a warning is shown and the combo is emptied instead of
            // queried.
            if (chkActive.Checked == false && chkInactive.Checked == false && chkArchive.Checked == false)
            {

                getSettings.Message_Warning("Please select at least one status option for report generation.");
                ddlStudent.DataSource = null;
            }
            else
            {
                strStatus = "";
                if (chkActive.Checked == true) {
                    strStatus = 1 + ",";
                }
                if (chkInactive.Checked == true) {
                    strStatus = strStatus + 2 + ",";
                }
                if (chkArchive.Checked==true) {
                    strStatus = strStatus + 3;
                }
                // Conditions are Reg = 1 and StudStatus IN the built list, e.g. all three boxes
                // give IN "1,2,3".
                object[] oColumns = { "Reg","StudStatus" };
                object[] oValues = {1, strStatus };
                object[] oOperator = { "=","IN" };
                GetData.Fillcombo(ddlStudent, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", oColumns, oValues, oOperator, 1, true, "FName");
            }
        }

        private void chkPayDate_CheckedChanged(object sender, EventArgs e)
        {
            // The date range panel is usable only while Pay Date is checked, matching when
            // worker_DoWork_Two adds the date filter.
            if (chkPayDate.Checked == true)
                pnlDate.Enabled = true;
            else
                pnlDate.Enabled = false;
        }

    }
}
