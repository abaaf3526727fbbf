/*
 * Presents a menu of report choices as radio buttons in two group boxes, one for payment reports
 * and one for staff salary reports. Each group's Go button opens the report form that matches its
 * checked option. On load, the current user's print permissions decide which of the two groups
 * stay visible. Resizing is handed to a shared Validation helper, and each group's Close button
 * closes the whole form.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Data;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public class BatchReports : System.Windows.Forms.Form
    {
        private System.Windows.Forms.GroupBox gbStudent;
        private System.Windows.Forms.RadioButton rdDateWiseOutstanding;
        private System.Windows.Forms.RadioButton rdStudentPayment;
        private System.Windows.Forms.RadioButton rdBatchWiseOutstanding;
        private System.Windows.Forms.RadioButton rdBatchWise;
        private System.Windows.Forms.RadioButton rdDateWise;
        private VELLENO.UserComponents.ComButton btnGo;
        private VELLENO.UserComponents.ComButton comButton2;
        private System.Windows.Forms.RadioButton rdbstudentoutstandings;
        private System.Windows.Forms.RadioButton rdbCourseWiseOutstanding;
        private System.Windows.Forms.RadioButton rdbSubjectWiseOutstandings;
        private System.Windows.Forms.RadioButton rdbsubjectwisepayment;
        private System.Windows.Forms.RadioButton rdbcoursewisepayment;
        private System.Windows.Forms.RadioButton rdbBackDatedPaymentReceipt;
        private System.Windows.Forms.RadioButton rdbRefund;
        private System.Windows.Forms.RadioButton rdbTaxLiability;
        private System.Windows.Forms.GroupBox grpbStaffPaymentRpt;
        private System.Windows.Forms.RadioButton rdbStaffnameWiseSalary;
        private System.Windows.Forms.RadioButton rdbDateWiseStaffSalary;
        private VELLENO.UserComponents.ComButton btnStaffSalClose;
        private VELLENO.UserComponents.ComButton btnStaffSalGo;
        private System.Windows.Forms.RadioButton rdbAccountStatement;
        private System.Windows.Forms.RadioButton rdbSummary;
        private System.Windows.Forms.RadioButton rdbDuePaymentReminder;
        /// <summary>
        /// Releases the container that InitializeComponent creates and passes to the ComButton
        /// constructors, then lets the base Form finish its own disposal.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #region Windows Form Designer generated code
        /// <summary>
        /// Radio buttons that share a parent group box are mutually exclusive, so at most one
        /// payment report and at most one salary report can be checked at a time. The two groups
        /// are independent of each other. The staff group is placed at (44,294), below the payment
        /// group. BatchReports_Load may move it up to (44,30).
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbStudent = new System.Windows.Forms.GroupBox();
            this.rdbSummary = new System.Windows.Forms.RadioButton();
            this.rdbAccountStatement = new System.Windows.Forms.RadioButton();
            this.rdbRefund = new System.Windows.Forms.RadioButton();
            this.rdbTaxLiability = new System.Windows.Forms.RadioButton();
            this.rdbBackDatedPaymentReceipt = new System.Windows.Forms.RadioButton();
            this.rdbsubjectwisepayment = new System.Windows.Forms.RadioButton();
            this.rdbcoursewisepayment = new System.Windows.Forms.RadioButton();
            this.rdbSubjectWiseOutstandings = new System.Windows.Forms.RadioButton();
            this.rdbCourseWiseOutstanding = new System.Windows.Forms.RadioButton();
            this.rdbstudentoutstandings = new System.Windows.Forms.RadioButton();
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.btnGo = new VELLENO.UserComponents.ComButton(this.components);
            this.rdDateWiseOutstanding = new System.Windows.Forms.RadioButton();
            this.rdStudentPayment = new System.Windows.Forms.RadioButton();
            this.rdBatchWiseOutstanding = new System.Windows.Forms.RadioButton();
            this.rdBatchWise = new System.Windows.Forms.RadioButton();
            this.rdDateWise = new System.Windows.Forms.RadioButton();
            this.grpbStaffPaymentRpt = new System.Windows.Forms.GroupBox();
            this.btnStaffSalClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnStaffSalGo = new VELLENO.UserComponents.ComButton(this.components);
            this.rdbStaffnameWiseSalary = new System.Windows.Forms.RadioButton();
            this.rdbDateWiseStaffSalary = new System.Windows.Forms.RadioButton();
            this.rdbDuePaymentReminder = new System.Windows.Forms.RadioButton();
            this.gbStudent.SuspendLayout();
            this.grpbStaffPaymentRpt.SuspendLayout();
            this.SuspendLayout();
            // 
            // gbStudent
            // 
            this.gbStudent.Controls.Add(this.rdbDuePaymentReminder);
            this.gbStudent.Controls.Add(this.rdbSummary);
            this.gbStudent.Controls.Add(this.rdbAccountStatement);
            this.gbStudent.Controls.Add(this.rdbRefund);
            this.gbStudent.Controls.Add(this.rdbTaxLiability);
            this.gbStudent.Controls.Add(this.rdbBackDatedPaymentReceipt);
            this.gbStudent.Controls.Add(this.rdbsubjectwisepayment);
            this.gbStudent.Controls.Add(this.rdbcoursewisepayment);
            this.gbStudent.Controls.Add(this.rdbSubjectWiseOutstandings);
            this.gbStudent.Controls.Add(this.rdbCourseWiseOutstanding);
            this.gbStudent.Controls.Add(this.rdbstudentoutstandings);
            this.gbStudent.Controls.Add(this.comButton2);
            this.gbStudent.Controls.Add(this.btnGo);
            this.gbStudent.Controls.Add(this.rdDateWiseOutstanding);
            this.gbStudent.Controls.Add(this.rdStudentPayment);
            this.gbStudent.Controls.Add(this.rdBatchWiseOutstanding);
            this.gbStudent.Controls.Add(this.rdBatchWise);
            this.gbStudent.Controls.Add(this.rdDateWise);
            this.gbStudent.Location = new System.Drawing.Point(44, 30);
            this.gbStudent.Name = "gbStudent";
            this.gbStudent.Size = new System.Drawing.Size(492, 245);
            this.gbStudent.TabIndex = 5;
            this.gbStudent.TabStop = false;
            this.gbStudent.Text = "Payment Reports";
            this.gbStudent.Enter += new System.EventHandler(this.groupBox6_Enter);
            // 
            // rdbSummary
            // 
            this.rdbSummary.AutoSize = true;
            this.rdbSummary.Location = new System.Drawing.Point(45, 186);
            this.rdbSummary.Name = "rdbSummary";
            this.rdbSummary.Size = new System.Drawing.Size(68, 17);
            this.rdbSummary.TabIndex = 15;
            this.rdbSummary.TabStop = true;
            this.rdbSummary.Text = "Summary";
            this.rdbSummary.UseVisualStyleBackColor = true;
            // 
            // rdbAccountStatement
            // 
            this.rdbAccountStatement.AutoSize = true;
            this.rdbAccountStatement.Location = new System.Drawing.Point(259, 163);
            this.rdbAccountStatement.Name = "rdbAccountStatement";
            this.rdbAccountStatement.Size = new System.Drawing.Size(116, 17);
            this.rdbAccountStatement.TabIndex = 14;
            this.rdbAccountStatement.TabStop = true;
            this.rdbAccountStatement.Text = "Account Statement";
            this.rdbAccountStatement.UseVisualStyleBackColor = true;
            // 
            // rdbRefund
            // 
            this.rdbRefund.AutoSize = true;
            this.rdbRefund.Location = new System.Drawing.Point(259, 140);
            this.rdbRefund.Name = "rdbRefund";
            this.rdbRefund.Size = new System.Drawing.Size(148, 17);
            this.rdbRefund.TabIndex = 12;
            this.rdbRefund.TabStop = true;
            this.rdbRefund.Text = "Date Wise Refund Report";
            this.rdbRefund.UseVisualStyleBackColor = true;
            // 
            // rdbTaxLiability
            // 
            this.rdbTaxLiability.AutoSize = true;
            this.rdbTaxLiability.Location = new System.Drawing.Point(45, 163);
            this.rdbTaxLiability.Name = "rdbTaxLiability";
            this.rdbTaxLiability.Size = new System.Drawing.Size(80, 17);
            this.rdbTaxLiability.TabIndex = 12;
            this.rdbTaxLiability.TabStop = true;
            this.rdbTaxLiability.Text = "Tax Liability";
            this.rdbTaxLiability.UseVisualStyleBackColor = true;
            // 
            // rdbBackDatedPaymentReceipt
            // 
            this.rdbBackDatedPaymentReceipt.AutoSize = true;
            this.rdbBackDatedPaymentReceipt.Location = new System.Drawing.Point(45, 140);
            this.rdbBackDatedPaymentReceipt.Name = "rdbBackDatedPaymentReceipt";
            this.rdbBackDatedPaymentReceipt.Size = new System.Drawing.Size(166, 17);
            this.rdbBackDatedPaymentReceipt.TabIndex = 12;
            this.rdbBackDatedPaymentReceipt.TabStop = true;
            this.rdbBackDatedPaymentReceipt.Text = "Back Dated Payment Receipt";
            this.rdbBackDatedPaymentReceipt.UseVisualStyleBackColor = true;
            // 
            // rdbsubjectwisepayment
            // 
            this.rdbsubjectwisepayment.AutoSize = true;
            this.rdbsubjectwisepayment.Location = new System.Drawing.Point(45, 95);
            this.rdbsubjectwisepayment.Name = "rdbsubjectwisepayment";
            this.rdbsubjectwisepayment.Size = new System.Drawing.Size(178, 17);
            this.rdbsubjectwisepayment.TabIndex = 11;
            this.rdbsubjectwisepayment.TabStop = true;
            this.rdbsubjectwisepayment.Text = "Subject wise Payment Received";
            this.rdbsubjectwisepayment.UseVisualStyleBackColor = true;
            // 
            // rdbcoursewisepayment
            // 
            this.rdbcoursewisepayment.AutoSize = true;
            this.rdbcoursewisepayment.Location = new System.Drawing.Point(45, 118);
            this.rdbcoursewisepayment.Name = "rdbcoursewisepayment";
            this.rdbcoursewisepayment.Size = new System.Drawing.Size(175, 17);
            this.rdbcoursewisepayment.TabIndex = 10;
            this.rdbcoursewisepayment.TabStop = true;
            this.rdbcoursewisepayment.Text = "Course wise Payment Received";
            this.rdbcoursewisepayment.UseVisualStyleBackColor = true;
            // 
            // rdbSubjectWiseOutstandings
            // 
            this.rdbSubjectWiseOutstandings.AutoSize = true;
            this.rdbSubjectWiseOutstandings.Location = new System.Drawing.Point(259, 95);
            this.rdbSubjectWiseOutstandings.Name = "rdbSubjectWiseOutstandings";
            this.rdbSubjectWiseOutstandings.Size = new System.Drawing.Size(189, 17);
            this.rdbSubjectWiseOutstandings.TabIndex = 9;
            this.rdbSubjectWiseOutstandings.TabStop = true;
            this.rdbSubjectWiseOutstandings.Text = "Subject wise Outstanding Payment";
            this.rdbSubjectWiseOutstandings.UseVisualStyleBackColor = true;
            // 
            // rdbCourseWiseOutstanding
            // 
            this.rdbCourseWiseOutstanding.AutoSize = true;
            this.rdbCourseWiseOutstanding.Location = new System.Drawing.Point(259, 118);
            this.rdbCourseWiseOutstanding.Name = "rdbCourseWiseOutstanding";
            this.rdbCourseWiseOutstanding.Size = new System.Drawing.Size(186, 17);
            this.rdbCourseWiseOutstanding.TabIndex = 8;
            this.rdbCourseWiseOutstanding.TabStop = true;
            this.rdbCourseWiseOutstanding.Text = "Course wise Outstanding Payment";
            this.rdbCourseWiseOutstanding.UseVisualStyleBackColor = true;
            // 
            // rdbstudentoutstandings
            // 
            this.rdbstudentoutstandings.AutoSize = true;
            this.rdbstudentoutstandings.Location = new System.Drawing.Point(259, 72);
            this.rdbstudentoutstandings.Name = "rdbstudentoutstandings";
            this.rdbstudentoutstandings.Size = new System.Drawing.Size(166, 17);
            this.rdbstudentoutstandings.TabIndex = 7;
            this.rdbstudentoutstandings.TabStop = true;
            this.rdbstudentoutstandings.Text = "Student Outstanding Payment";
            this.rdbstudentoutstandings.UseVisualStyleBackColor = true;
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(248, 212);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 25);
            this.comButton2.TabIndex = 6;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // btnGo
            // 
            this.btnGo.BackColor = System.Drawing.Color.Transparent;
            this.btnGo.Location = new System.Drawing.Point(195, 212);
            this.btnGo.Name = "btnGo";
            this.btnGo.Size = new System.Drawing.Size(47, 25);
            this.btnGo.TabIndex = 5;
            this.btnGo.Text = "Go";
            this.btnGo.UseVisualStyleBackColor = false;
            this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
            // 
            // rdDateWiseOutstanding
            // 
            this.rdDateWiseOutstanding.AutoSize = true;
            this.rdDateWiseOutstanding.Location = new System.Drawing.Point(259, 26);
            this.rdDateWiseOutstanding.Name = "rdDateWiseOutstanding";
            this.rdDateWiseOutstanding.Size = new System.Drawing.Size(179, 17);
            this.rdDateWiseOutstanding.TabIndex = 4;
            this.rdDateWiseOutstanding.TabStop = true;
            this.rdDateWiseOutstanding.Text = "Date Wise Outstanding Payment";
            this.rdDateWiseOutstanding.UseVisualStyleBackColor = true;
            // 
            // rdStudentPayment
            // 
            this.rdStudentPayment.AutoSize = true;
            this.rdStudentPayment.Location = new System.Drawing.Point(45, 72);
            this.rdStudentPayment.Name = "rdStudentPayment";
            this.rdStudentPayment.Size = new System.Drawing.Size(141, 17);
            this.rdStudentPayment.TabIndex = 3;
            this.rdStudentPayment.TabStop = true;
            this.rdStudentPayment.Text = "Student Payment Report";
            this.rdStudentPayment.UseVisualStyleBackColor = true;
            // 
            // rdBatchWiseOutstanding
            // 
            this.rdBatchWiseOutstanding.AutoSize = true;
            this.rdBatchWiseOutstanding.Location = new System.Drawing.Point(259, 49);
            this.rdBatchWiseOutstanding.Name = "rdBatchWiseOutstanding";
            this.rdBatchWiseOutstanding.Size = new System.Drawing.Size(184, 17);
            this.rdBatchWiseOutstanding.TabIndex = 2;
            this.rdBatchWiseOutstanding.TabStop = true;
            this.rdBatchWiseOutstanding.Text = "Batch Wise Outstanding Payment";
            this.rdBatchWiseOutstanding.UseVisualStyleBackColor = true;
            // 
            // rdBatchWise
            // 
            this.rdBatchWise.AutoSize = true;
            this.rdBatchWise.Location = new System.Drawing.Point(45, 49);
            this.rdBatchWise.Name = "rdBatchWise";
            this.rdBatchWise.Size = new System.Drawing.Size(173, 17);
            this.rdBatchWise.TabIndex = 1;
            this.rdBatchWise.TabStop = true;
            this.rdBatchWise.Text = "Batch Wise Payment Received";
            this.rdBatchWise.UseVisualStyleBackColor = true;
            // 
            // rdDateWise
            // 
            this.rdDateWise.AutoSize = true;
            this.rdDateWise.Location = new System.Drawing.Point(45, 26);
            this.rdDateWise.Name = "rdDateWise";
            this.rdDateWise.Size = new System.Drawing.Size(168, 17);
            this.rdDateWise.TabIndex = 0;
            this.rdDateWise.TabStop = true;
            this.rdDateWise.Text = "Date Wise Payment Received";
            this.rdDateWise.UseVisualStyleBackColor = true;
            // 
            // grpbStaffPaymentRpt
            // 
            this.grpbStaffPaymentRpt.Controls.Add(this.btnStaffSalClose);
            this.grpbStaffPaymentRpt.Controls.Add(this.btnStaffSalGo);
            this.grpbStaffPaymentRpt.Controls.Add(this.rdbStaffnameWiseSalary);
            this.grpbStaffPaymentRpt.Controls.Add(this.rdbDateWiseStaffSalary);
            this.grpbStaffPaymentRpt.Location = new System.Drawing.Point(44, 294);
            this.grpbStaffPaymentRpt.Name = "grpbStaffPaymentRpt";
            this.grpbStaffPaymentRpt.Size = new System.Drawing.Size(492, 119);
            this.grpbStaffPaymentRpt.TabIndex = 6;
            this.grpbStaffPaymentRpt.TabStop = false;
            this.grpbStaffPaymentRpt.Text = "Staff Payment Reports";
            // 
            // btnStaffSalClose
            // 
            this.btnStaffSalClose.BackColor = System.Drawing.Color.Transparent;
            this.btnStaffSalClose.Location = new System.Drawing.Point(232, 80);
            this.btnStaffSalClose.Name = "btnStaffSalClose";
            this.btnStaffSalClose.Size = new System.Drawing.Size(49, 25);
            this.btnStaffSalClose.TabIndex = 8;
            this.btnStaffSalClose.Text = "Close";
            this.btnStaffSalClose.UseVisualStyleBackColor = false;
            this.btnStaffSalClose.Click += new System.EventHandler(this.btnStaffSalClose_Click);
            // 
            // btnStaffSalGo
            // 
            this.btnStaffSalGo.BackColor = System.Drawing.Color.Transparent;
            this.btnStaffSalGo.Location = new System.Drawing.Point(179, 80);
            this.btnStaffSalGo.Name = "btnStaffSalGo";
            this.btnStaffSalGo.Size = new System.Drawing.Size(47, 25);
            this.btnStaffSalGo.TabIndex = 7;
            this.btnStaffSalGo.Text = "Go";
            this.btnStaffSalGo.UseVisualStyleBackColor = false;
            this.btnStaffSalGo.Click += new System.EventHandler(this.btnStaffSalGo_Click);
            // 
            // rdbStaffnameWiseSalary
            // 
            this.rdbStaffnameWiseSalary.AutoSize = true;
            this.rdbStaffnameWiseSalary.Location = new System.Drawing.Point(46, 48);
            this.rdbStaffnameWiseSalary.Name = "rdbStaffnameWiseSalary";
            this.rdbStaffnameWiseSalary.Size = new System.Drawing.Size(114, 17);
            this.rdbStaffnameWiseSalary.TabIndex = 6;
            this.rdbStaffnameWiseSalary.TabStop = true;
            this.rdbStaffnameWiseSalary.Text = "Staff Salary Report";
            this.rdbStaffnameWiseSalary.UseVisualStyleBackColor = true;
            // 
            // rdbDateWiseStaffSalary
            // 
            this.rdbDateWiseStaffSalary.AutoSize = true;
            this.rdbDateWiseStaffSalary.Location = new System.Drawing.Point(46, 25);
            this.rdbDateWiseStaffSalary.Name = "rdbDateWiseStaffSalary";
            this.rdbDateWiseStaffSalary.Size = new System.Drawing.Size(132, 17);
            this.rdbDateWiseStaffSalary.TabIndex = 5;
            this.rdbDateWiseStaffSalary.TabStop = true;
            this.rdbDateWiseStaffSalary.Text = "Date Wise Staff Salary";
            this.rdbDateWiseStaffSalary.UseVisualStyleBackColor = true;
            // 
            // rdbDuePaymentReminder
            // 
            this.rdbDuePaymentReminder.AutoSize = true;
            this.rdbDuePaymentReminder.Location = new System.Drawing.Point(259, 186);
            this.rdbDuePaymentReminder.Name = "rdbDuePaymentReminder";
            this.rdbDuePaymentReminder.Size = new System.Drawing.Size(137, 17);
            this.rdbDuePaymentReminder.TabIndex = 16;
            this.rdbDuePaymentReminder.TabStop = true;
            this.rdbDuePaymentReminder.Text = "Due Payment Reminder";
            this.rdbDuePaymentReminder.UseVisualStyleBackColor = true;
            // 
            // BatchReports
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.grpbStaffPaymentRpt);
            this.Controls.Add(this.gbStudent);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "BatchReports";
            this.Text = "BatchReports";
            this.Load += new System.EventHandler(this.BatchReports_Load);
            this.Resize += new System.EventHandler(this.BatchReports_Resize);
            this.gbStudent.ResumeLayout(false);
            this.gbStudent.PerformLayout();
            this.grpbStaffPaymentRpt.ResumeLayout(false);
            this.grpbStaffPaymentRpt.PerformLayout();
            this.ResumeLayout(false);

        }
        #endregion

        #region "Global Variable"
        private System.ComponentModel.IContainer components = null;
        /// <summary>
        /// Used only by the Resize handler.
        /// </summary>
        private VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        private VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        private VELLENO.Forms.ObjectClass obj = new ObjectClass();
        private DataSet ds = new DataSet();
        private DataSet repds = new DataSet();
        #endregion

        #region "Events"

        public BatchReports()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Admins skip this block and see both groups. For other users the visibility depends on
        /// which modules their printable permission rows belong to.
        /// </summary>
        private void BatchReports_Load(object sender, System.EventArgs e)
        {
            if (!VELLENO.Class.getSettings.isAdmin)
            {
                // The concatenation yields the filter "IsPrint=True", which the DataTable
                // expression parser reads as a boolean literal. Rows match only if printing is
                // allowed on one of the three named permissions.
                DataRow[] arr = VELLENO.Class.getSettings.dtUserPermission_DML.Select("(IsPrint=" + true + " AND (Name='Payment' OR Name='Pay Sal' OR Name='Search Sal'))");
                // When no permission row matches, neither group is hidden, so both remain visible.
                if (arr.Length > 0)
                {
                    bool blnStaff = false;
                    bool blnStudent = false;
                    for (int i = 0; i < arr.Length; i++)
                    {
                        if (arr[i]["Module"].ToString() == "Student")
                            blnStudent = true;
                        if (arr[i]["Module"].ToString() == "Staff")
                            blnStaff = true;
                    }
                    // A user with printable rows in both modules keeps the full layout.
                    if (blnStaff && blnStudent)
                        return;
                    // Both groups are hidden first, and at most one is shown again. If the matched
                    // rows carry neither "Student" nor "Staff" as Module, both stay hidden.
                    // Example: rows only with Module "Student" leave just the payment group
                    // visible.
                    gbStudent.Visible = false;
                    grpbStaffPaymentRpt.Visible = false;
                    if (blnStudent && (!blnStaff))
                        gbStudent.Visible = true;
                    else if ((!blnStudent) && blnStaff)
                    {
                        grpbStaffPaymentRpt.Visible = true;
                        // Moves the staff group into the top slot that the hidden payment group
                        // would otherwise occupy, so no gap is left.
                        grpbStaffPaymentRpt.Location = new System.Drawing.Point(44, 30);
                    }
                }
            }

        }
        private void BatchReports_Resize(object sender, System.EventArgs e)
        {
            val.SetFrmSize(this);
        }


        /// <summary>
        /// The checks run in order and only the first checked option opens a form. Because the
        /// options are mutually exclusive, that is the single selected one. With nothing checked
        /// the click does nothing. Every click creates a new report form instance, even if one is
        /// already open.
        /// </summary>
        private void btnGo_Click(object sender, System.EventArgs e)
        {

            if (rdBatchWise.Checked == true)
            {
                BatchWisePayment BWP = new BatchWisePayment();
                // Gives the report the same MDI parent as this form, so it opens as a sibling
                // window inside the same container.
                BWP.MdiParent = this.MdiParent;
                BWP.Show();

            }

            else if (rdBatchWiseOutstanding.Checked == true)
            {
                BatchWiseOutstanding BWO = new BatchWiseOutstanding();
                BWO.MdiParent = this.MdiParent;
                BWO.Show();
            }

            else if (rdDateWise.Checked == true)
            {
                DateWisePaymentRecieved DWP = new DateWisePaymentRecieved();
                DWP.MdiParent = this.MdiParent;
                DWP.Show();
            }

            else if (rdDateWiseOutstanding.Checked == true)
            {
                DateWiseOutstandings DWO = new DateWiseOutstandings();
                DWO.MdiParent = this.MdiParent;
                DWO.Show();
            }

            else if (rdStudentPayment.Checked == true)
            {
                StudentPayment SP = new StudentPayment();
                SP.MdiParent = this.MdiParent;
                SP.Show();
            }

            else if (rdbstudentoutstandings.Checked == true)
            {
                studentoutstandings SO = new studentoutstandings();
                SO.MdiParent = this.MdiParent;
                SO.Show();
            }


            else if (rdbSubjectWiseOutstandings.Checked == true)
            {
                SubjectWiseOutstandings SWO = new SubjectWiseOutstandings();
                SWO.MdiParent = this.MdiParent;
                SWO.Show();
            }


            else if (rdbCourseWiseOutstanding.Checked == true)
            {
                CoursewiseOutstandings CWO = new CoursewiseOutstandings();
                CWO.MdiParent = this.MdiParent;
                CWO.Show();
            }


            else if (rdbsubjectwisepayment.Checked == true)
            {
                SubjectWisePayments SWP = new SubjectWisePayments();
                SWP.MdiParent = this.MdiParent;
                SWP.Show();
            }


            else if (rdbcoursewisepayment.Checked == true)
            {
                CourseWisePayments CWP = new CourseWisePayments();
                CWP.MdiParent = this.MdiParent;
                CWP.Show();
            }

            else if (rdbBackDatedPaymentReceipt.Checked == true)
            {
                PreviousPaymentReceipt PPR = new PreviousPaymentReceipt();
                PPR.MdiParent = this.MdiParent;
                PPR.Show();
            }

            else if (rdbRefund.Checked == true)
            {
                DateWiseRefund DWR = new DateWiseRefund();
                DWR.MdiParent = this.MdiParent;
                DWR.Show();
            }

            else if (rdbTaxLiability.Checked == true)
            {
                taxLiability TL = new taxLiability();
                TL.MdiParent = this.MdiParent;
                TL.Show();
            }

            else if (rdbAccountStatement.Checked == true)
            {
                AccountStatementReports ASR = new AccountStatementReports();
                ASR.MdiParent = this.MdiParent;
                ASR.Show();
            }

            else if (rdbSummary.Checked == true)
            {
                VELLENO.Forms.frmrptPaymentSummary frm = new frmrptPaymentSummary();
                frm.MdiParent = this.MdiParent;
                frm.Show();

            }
            
            else if (rdbDuePaymentReminder.Checked)
            {
                // This report runs as a modal dialog with a null constructor argument instead of
                // as an MDI child.
                VELLENO.Forms.PaymentReminder frmPaymentReminder = new PaymentReminder(null);
                frmPaymentReminder.ShowDialog();
                // A form shown with ShowDialog is not disposed when it closes, so it is released
                // explicitly once the dialog returns.
                frmPaymentReminder.Dispose();

            }
        }



        /// <summary>
        /// Closes the entire form, including the staff group, not just the payment group.
        /// </summary>
        private void comButton2_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }


        private void groupBox6_Enter(object sender, System.EventArgs e)
        {

        }


        /// <summary>
        /// Works like the payment group's Close button and closes the whole form.
        /// </summary>
        private void btnStaffSalClose_Click(object sender, System.EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Uses the same first-checked-wins pattern as btnGo_Click, but only over the two salary
        /// options. If neither is checked, nothing opens.
        /// </summary>
        private void btnStaffSalGo_Click(object sender, System.EventArgs e)
        {
            if (rdbDateWiseStaffSalary.Checked == true)
            {
                DateWiseStaffSalary DWP = new DateWiseStaffSalary();
                DWP.MdiParent = this.MdiParent;
                DWP.Show();
            }
            else if (rdbStaffnameWiseSalary.Checked == true)
            {
                StaffWiseSalary SWS = new StaffWiseSalary();
                SWS.MdiParent = this.MdiParent;
                SWS.Show();
            }
        }
        #endregion

    }
}
