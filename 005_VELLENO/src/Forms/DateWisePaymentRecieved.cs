/*
 * Lets the user pick a date range and student statuses, then builds a payment-received report on a
 * background thread while a modal progress dialog is shown. The View click checks the inputs,
 * creates the report viewer form and starts the worker. worker_DoWork queries installment payments
 * between the two dates, binds the result, the configuration data and the logo table to the
 * report, and hands the report to the viewer. worker_RunWorkerCompleted closes the progress dialog
 * and then either shows the viewer or disposes it with a message. On load the form shows the pay
 * date of the latest installment record, or hides those labels when there is none.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using VELLENO.Class;
using System.Data;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{	
	/// <summary>
	/// Summary description for DateWisePaymentRecieved.
	/// </summary>
	public class DateWisePaymentRecieved : System.Windows.Forms.Form
	{
		#region Declaration
		private VELLENO.Class.Validation val = new Validation();
		private VELLENO.Class.clsGetData GetData = new clsGetData();
		private ObjectClass obj = new ObjectClass();
		private DataSet ds = new DataSet();
		/// <summary>
		/// Rebuilt on every run: worker_DoWork clears it before adding the configuration and
		/// payment tables, so a second run does not add a table name that is already present.
		/// </summary>
		private DataSet repds = new DataSet();
		/// <summary>
		/// Set by worker_DoWork when the query returns at least one row, and read by
		/// worker_RunWorkerCompleted to decide whether the report is shown.
		/// </summary>
		private bool paymentfound = false ;
		private string strStatus="";
		private bool noStudent=false;
        private BackgroundWorker worker;
        /// <summary>
        /// Modal progress dialog shown while the worker runs; the completed handler closes it,
        /// which ends the ShowDialog call in the click handler.
        /// </summary>
        private processing process;
		#endregion

		#region DeclareVaraible
		private System.ComponentModel.IContainer components = null;
		private VELLENO.UserComponents.ComButton btnPaymentReceicedView;
		private System.Windows.Forms.DateTimePicker dtToDate1;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.DateTimePicker dtFromDate1;
		private System.Windows.Forms.Label label5;
		private VELLENO.UserComponents.ComButton comButton2;
		private System.Windows.Forms.CheckBox chkArchive;
		private System.Windows.Forms.CheckBox chkInactive;
		private System.Windows.Forms.CheckBox chkActive;
		#endregion
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.Label lblShowLastPaymentDate;
		private System.Windows.Forms.Label lblLastAttTaken;
        #region Constructor
        public DateWisePaymentRecieved()
		{
			InitializeComponent();
        }
		#endregion

		#region Dispose
		protected override void Dispose( bool disposing )
		{
			if( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.lblShowLastPaymentDate = new System.Windows.Forms.Label();
			this.lblLastAttTaken = new System.Windows.Forms.Label();
			this.chkArchive = new System.Windows.Forms.CheckBox();
			this.chkInactive = new System.Windows.Forms.CheckBox();
			this.chkActive = new System.Windows.Forms.CheckBox();
			this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
			this.btnPaymentReceicedView = new VELLENO.UserComponents.ComButton(this.components);
			this.dtToDate1 = new System.Windows.Forms.DateTimePicker();
			this.label4 = new System.Windows.Forms.Label();
			this.dtFromDate1 = new System.Windows.Forms.DateTimePicker();
			this.label5 = new System.Windows.Forms.Label();
			this.groupBox2.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.lblShowLastPaymentDate);
			this.groupBox2.Controls.Add(this.lblLastAttTaken);
			this.groupBox2.Controls.Add(this.chkArchive);
			this.groupBox2.Controls.Add(this.chkInactive);
			this.groupBox2.Controls.Add(this.chkActive);
			this.groupBox2.Controls.Add(this.comButton2);
			this.groupBox2.Controls.Add(this.btnPaymentReceicedView);
			this.groupBox2.Controls.Add(this.dtToDate1);
			this.groupBox2.Controls.Add(this.label4);
			this.groupBox2.Controls.Add(this.dtFromDate1);
			this.groupBox2.Controls.Add(this.label5);
			this.groupBox2.Location = new System.Drawing.Point(12, 25);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(390, 157);
			this.groupBox2.TabIndex = 2;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Date Wise Payment Received";
			// 
			// lblShowLastPaymentDate
			// 
			this.lblShowLastPaymentDate.AutoSize = true;
			this.lblShowLastPaymentDate.ForeColor = System.Drawing.Color.Red;
			this.lblShowLastPaymentDate.Location = new System.Drawing.Point(223, 60);
			this.lblShowLastPaymentDate.Name = "lblShowLastPaymentDate";
			this.lblShowLastPaymentDate.Size = new System.Drawing.Size(36, 13);
			this.lblShowLastPaymentDate.TabIndex = 54;
			this.lblShowLastPaymentDate.Text = "Date :";
			this.lblShowLastPaymentDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// lblLastAttTaken
			// 
			this.lblLastAttTaken.ForeColor = System.Drawing.Color.Red;
			this.lblLastAttTaken.Location = new System.Drawing.Point(119, 60);
			this.lblLastAttTaken.Name = "lblLastAttTaken";
			this.lblLastAttTaken.Size = new System.Drawing.Size(111, 13);
			this.lblLastAttTaken.TabIndex = 53;
			this.lblLastAttTaken.Text = "Last Payment Taken :";
			// 
			// chkArchive
			// 
			this.chkArchive.AutoSize = true;
			this.chkArchive.Checked = true;
			this.chkArchive.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkArchive.Location = new System.Drawing.Point(234, 87);
			this.chkArchive.Name = "chkArchive";
			this.chkArchive.Size = new System.Drawing.Size(62, 17);
			this.chkArchive.TabIndex = 23;
			this.chkArchive.Text = "Archive";
			this.chkArchive.UseVisualStyleBackColor = true;
			// 
			// chkInactive
			// 
			this.chkInactive.AutoSize = true;
			this.chkInactive.Checked = true;
			this.chkInactive.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkInactive.Location = new System.Drawing.Point(160, 87);
			this.chkInactive.Name = "chkInactive";
			this.chkInactive.Size = new System.Drawing.Size(64, 17);
			this.chkInactive.TabIndex = 22;
			this.chkInactive.Text = "Inactive";
			this.chkInactive.UseVisualStyleBackColor = true;
			// 
			// chkActive
			// 
			this.chkActive.AutoSize = true;
			this.chkActive.Checked = true;
			this.chkActive.CheckState = System.Windows.Forms.CheckState.Checked;
			this.chkActive.Location = new System.Drawing.Point(94, 87);
			this.chkActive.Name = "chkActive";
			this.chkActive.Size = new System.Drawing.Size(56, 17);
			this.chkActive.TabIndex = 21;
			this.chkActive.Text = "Active";
			this.chkActive.UseVisualStyleBackColor = true;
			// 
			// comButton2
			// 
			this.comButton2.BackColor = System.Drawing.Color.Transparent;
			this.comButton2.Location = new System.Drawing.Point(210, 117);
			this.comButton2.Name = "comButton2";
			this.comButton2.Size = new System.Drawing.Size(49, 23);
			this.comButton2.TabIndex = 14;
			this.comButton2.Text = "Close";
			this.comButton2.UseVisualStyleBackColor = false;
			this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
			// 
			// btnPaymentReceicedView
			// 
			this.btnPaymentReceicedView.BackColor = System.Drawing.Color.Transparent;
			this.btnPaymentReceicedView.Location = new System.Drawing.Point(133, 117);
			this.btnPaymentReceicedView.Name = "btnPaymentReceicedView";
			this.btnPaymentReceicedView.Size = new System.Drawing.Size(58, 23);
			this.btnPaymentReceicedView.TabIndex = 13;
			this.btnPaymentReceicedView.Text = "View";
			this.btnPaymentReceicedView.UseVisualStyleBackColor = false;
			this.btnPaymentReceicedView.Click += new System.EventHandler(this.btnPaymentReceicedView_Click);
			// 
			// dtToDate1
			// 
			this.dtToDate1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.dtToDate1.Location = new System.Drawing.Point(265, 24);
			this.dtToDate1.Name = "dtToDate1";
			this.dtToDate1.Size = new System.Drawing.Size(110, 20);
			this.dtToDate1.TabIndex = 12;
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(207, 28);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(52, 13);
			this.label4.TabIndex = 11;
			this.label4.Text = "To Date :";
			// 
			// dtFromDate1
			// 
			this.dtFromDate1.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.dtFromDate1.Location = new System.Drawing.Point(81, 24);
			this.dtFromDate1.Name = "dtFromDate1";
			this.dtFromDate1.Size = new System.Drawing.Size(110, 20);
			this.dtFromDate1.TabIndex = 10;
			this.dtFromDate1.ValueChanged += new System.EventHandler(this.dtFromDate1_ValueChanged);
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(19, 28);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(62, 13);
			this.label5.TabIndex = 9;
			this.label5.Text = "From Date :";
			// 
			// DateWisePaymentRecieved
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(630, 540);
			this.Controls.Add(this.groupBox2);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "DateWisePaymentRecieved";
			this.Text = "DateWisePaymentRecieved";
			this.Load += new System.EventHandler(this.DateWisePaymentRecieved_Load);
			this.Resize += new System.EventHandler(this.DateWisePaymentRecieved_Resize);
			this.groupBox2.ResumeLayout(false);
			this.groupBox2.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

		private void btnPaymentReceicedView_Click(object sender, System.EventArgs e)
		{
            // A new dialog is made for each click and disposed at the end of the handler,
            // whichever branch ran.
            process = new processing();
			// Only the date parts are compared, so the same day picked at different times still
			// counts as a valid range.
			if(dtFromDate1.Value.Date > dtToDate1.Value.Date)
			{
				getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
			}
            else if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
            {
                getSettings.Message_Warning("Select at least one of the option for report generation.");
            }
			else
			{
			
				// The viewer form is created here on the UI thread; the worker only fills in its
				// report and parameters, and the completed handler shows or disposes it.
				obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt(); 
				obj.studReceipt.MdiParent = this.MdiParent;
				worker = new BackgroundWorker();
                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();
                // ShowDialog blocks this handler until worker_RunWorkerCompleted closes the
                // dialog, so process.Dispose below runs only after the report has been shown or
                // discarded.
                process.ShowDialog();

			}
			process.Dispose();
		}

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            // Reset on each run so that an earlier successful search cannot make an empty result
            // look found.
            paymentfound = false;
            DataSet imgds = new DataSet();
            repds.Tables.Clear();
            imgds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(imgds.Tables[0].Copy());
            // Each row is one installment with a positive payment, joined to its student and,
            // through a left join, to its payment record. The name gets a leading '*' when
            // MultipleCourseIds is -1, and the subquery takes the batch name from the student's
            // batch link with nStatus 0 for that course.
            string strQuery = "SELECT b.PayDate, a.StudId,iif(c.MultipleCourseIds=-1, '*' & "
                + "a.FName, a.FName) &' '& a.LName AS StudentName,a.RegistrationNumber "
                + "AS RegNo, b.StudPay AS PaidAmount, b.ReceiptNo,b.ProvReceipt,(SELECT BatchName FROM "
                + "Batch INNER JOIN StudentBatch sb ON (batch.nbatchid=sb.nBatchId AND sb.nStatus=0) WHERE "
                + "sb.nStudentId=a.StudId AND Batch.nCourseId=c.CourseId) AS Batch FROM ((StudentReg a "
                + "INNER JOIN InstallmentDetails b ON (a.StudId=b.StudId AND b.StudPay>0)"
                + ")LEFT JOIN PaymentDetails c ON b.PayId=c.PayId)";
                        
            // The dates are written in month-day-year form between # marks, the date literal form
            // this SQL expects, and BETWEEN includes both days.
            strQuery += " WHERE b.PayDate BETWEEN #" + getSettings.get_set_Date_MMddyyyy(dtFromDate1.Value.Date) + "# AND #"
                + getSettings.get_set_Date_MMddyyyy(dtToDate1.Value.Date) + "#";
            // Only students of the ticked statuses: 1 Active, 2 Inactive, 3 Archive. The click
            // handler makes sure at least one box is ticked, so the IN list is never empty.
            strStatus = "";
            if (chkActive.Checked)
                strStatus = "1,";
            if (chkInactive.Checked)
                strStatus = strStatus + "2,";
            if (chkArchive.Checked)
                strStatus = strStatus + "3";
            // Example: Active and Archive ticked give "1,3"; only Inactive gives "2,", which is
            // trimmed to "2".
            strQuery += " AND a.StudStatus IN (" + strStatus.TrimEnd(',') + ")";
            strQuery += " ORDER BY b.PayDate,a.FName";

            DataSet ds = new DataSet();
            ds = GetData.getInfo(strQuery, "DatewiseStudentPayment");
            if (ds.Tables[0].Rows.Count > 0)
            {
                paymentfound = true;
                noStudent = false;
            }
            repds.Tables.Add(ds.Tables[0].Copy());
            // Names and values are paired by index, so slot 0 carries the to date and slot 1 the
            // from date; keep both arrays in the same order.
            obj.studReceipt.paramNames = new object[2];
            obj.studReceipt.paramValues = new object[2];
            obj.studReceipt.paramNames[0] = "todate";
            obj.studReceipt.paramNames[1] = "FromDate";
            obj.studReceipt.paramValues[0] = dtToDate1.Value.Date;
            obj.studReceipt.paramValues[1] = dtFromDate1.Value.Date;
            VELLENO.Reports.RptReports.Payment_Received_Report drDateWisePayReport1;
            drDateWisePayReport1 = new VELLENO.Reports.RptReports.Payment_Received_Report();

            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)drDateWisePayReport1).Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)drDateWisePayReport1).Database.Tables["DatewiseStudentPayment"].SetDataSource(ds);
            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)drDateWisePayReport1).Database.Tables["Configuration"].SetDataSource(imgds);


            // The report's payment table is bound to the query DataSet, and its configuration
            // table to the DataSet fetched above; the viewer receives the report only after all
            // binding is done.
            obj.studReceipt.crystalReport = drDateWisePayReport1;
        }

        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Runs on the UI thread; closing the progress dialog first lets the click handler
            // continue past ShowDialog.
            process.Close();
            // A query or binding exception thrown in worker_DoWork arrives here as e.Error and is
            // shown as a warning.
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
            }
            else if (!paymentfound)
            {
                getSettings.Message_Warning("No payments received in selected date range.");
                obj.studReceipt.Dispose();

            }
            else if (noStudent == true)
            {
                getSettings.Message_Warning("There are no students found matching the specified criteria.");
                obj.studReceipt.Dispose();

            }
            else
                obj.studReceipt.Show();
        }
		private void DateWisePaymentRecieved_Load(object sender, System.EventArgs e)
		{
			dtFromDate1.CustomFormat = getSettings.s_sDateFormat ;
			dtFromDate1.Format = DateTimePickerFormat.Custom ;
			dtToDate1.CustomFormat = getSettings.s_sDateFormat ;
			dtToDate1.Format = DateTimePickerFormat.Custom ;

			// The to date cannot be set past today; the from date is held back by its ValueChanged
			// handler instead.
			dtToDate1.MaxDate = System.DateTime.Now.Date;
			
			DataSet dsLastPayment = new DataSet();					
			// The installment with the highest InstID among non-zero payments is taken as the last
			// payment. With no such rows the aggregate yields a null, whose text is empty, and the
			// labels are hidden.
			dsLastPayment = GetData.getInfo("Select max(InstID) from InstallmentDetails where StudPay<>0",
				"InstallmentDetails");
			
			if(dsLastPayment.Tables[0].Rows[0][0].ToString() != "")
			{
				dsLastPayment = GetData.getInfo("Select PayDate from InstallmentDetails where InstID=" + 
					Convert.ToInt32( dsLastPayment.Tables[0].Rows[0][0].ToString() ),
					"InstallmentDetails");
				DateTime dtLastPayment = new DateTime();
				dtLastPayment = Convert.ToDateTime( dsLastPayment.Tables[0].Rows[0][0].ToString() );
				lblShowLastPaymentDate.Text = dtLastPayment.ToString( getSettings.s_sDateFormat );

			}
			else
			{
				lblLastAttTaken.Visible = false;
				lblShowLastPaymentDate.Visible = false;
			}
		}

		private void DateWisePaymentRecieved_Resize(
			object sender, System.EventArgs e)
		{
			val.SetFrmSize(this);
		}

		private void comButton2_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void dtFromDate1_ValueChanged(object sender, System.EventArgs e)
		{
			// A future from date is reset to today. Setting Value raises this handler again, but
			// today is not later than today, so it stops there.
			if (dtFromDate1.Value.Date > System.DateTime.Now.Date)
			{
				this.dtFromDate1.Value = System.DateTime.Now.Date;
				this.dtFromDate1.Focus();
			}
		}
	}
}
