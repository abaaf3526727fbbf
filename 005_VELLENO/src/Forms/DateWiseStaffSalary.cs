/*
 * Shows a report of staff payments made between two chosen dates. The pickers replace a future
 * date when focus leaves them. View checks that From is not after To, copies the range into fields
 * and runs a background worker behind a modal progress dialog. The worker loads the configuration
 * and the matching payments with trainer names into one data set and binds it to the report. The
 * completion handler then shows the report, or disposes it and warns on an error or when no
 * payment was found.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;

namespace VELLENO.Forms
{
	/// <summary>
	/// Summary description for DateWiseStaffSalary.
	/// </summary>
	public class DateWiseStaffSalary : System.Windows.Forms.Form
	{
		VELLENO.Class.Validation val=new VELLENO.Class.Validation();
		VELLENO.Class. clsGetData GetData=new VELLENO.Class.clsGetData();
		ObjectClass obj = new ObjectClass();
		private System.Windows.Forms.GroupBox grpbDtWiseStaffPayDetl;
		private System.Windows.Forms.Label lblToDate;
		private System.Windows.Forms.Label lblFromDate;
		private VELLENO.UserComponents.ComButton btnView;
		private VELLENO.UserComponents.ComButton btnClose;
		private System.Windows.Forms.DateTimePicker dtToDate;
		private System.Windows.Forms.DateTimePicker dtFromDate;
		private System.ComponentModel.BackgroundWorker worker;
		private processing process;
		/// <summary>
		/// ds is reused for each query; repds collects the tables bound to the report and is
		/// cleared on each View click.
		/// </summary>
		DataSet ds=new DataSet();
		DataSet repds=new DataSet();
		/// <summary>
		/// The worker clears this when the range has no payments, and the completion handler reads
		/// it to choose between report and warning.
		/// </summary>
		bool salaryPaid=true;
		private System.ComponentModel.IContainer components = null;
		/// <summary>
		/// Range copied from the pickers before the worker starts; the payment query uses these
		/// copies.
		/// </summary>
		DateTime FromDate=new DateTime();
		DateTime ToDate=new DateTime();
		public DateWiseStaffSalary()
		{
			InitializeComponent();
		}
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.grpbDtWiseStaffPayDetl = new System.Windows.Forms.GroupBox();
			this.dtToDate = new System.Windows.Forms.DateTimePicker();
			this.dtFromDate = new System.Windows.Forms.DateTimePicker();
			this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
			this.lblToDate = new System.Windows.Forms.Label();
			this.lblFromDate = new System.Windows.Forms.Label();
			this.btnView = new VELLENO.UserComponents.ComButton(this.components);
			this.grpbDtWiseStaffPayDetl.SuspendLayout();
			this.SuspendLayout();
			// 
			// grpbDtWiseStaffPayDetl
			// 
			this.grpbDtWiseStaffPayDetl.Controls.Add(this.dtToDate);
			this.grpbDtWiseStaffPayDetl.Controls.Add(this.dtFromDate);
			this.grpbDtWiseStaffPayDetl.Controls.Add(this.btnClose);
			this.grpbDtWiseStaffPayDetl.Controls.Add(this.lblToDate);
			this.grpbDtWiseStaffPayDetl.Controls.Add(this.lblFromDate);
			this.grpbDtWiseStaffPayDetl.Controls.Add(this.btnView);
			this.grpbDtWiseStaffPayDetl.Location = new System.Drawing.Point(52, 28);
			this.grpbDtWiseStaffPayDetl.Name = "grpbDtWiseStaffPayDetl";
			this.grpbDtWiseStaffPayDetl.Size = new System.Drawing.Size(403, 140);
			this.grpbDtWiseStaffPayDetl.TabIndex = 5;
			this.grpbDtWiseStaffPayDetl.TabStop = false;
			this.grpbDtWiseStaffPayDetl.Text = "Date Wise Staff Payment Details";
			// 
			// dtToDate
			// 
			this.dtToDate.Location = new System.Drawing.Point(262, 35);
			this.dtToDate.Name = "dtToDate";
			this.dtToDate.Size = new System.Drawing.Size(98, 20);
			this.dtToDate.TabIndex = 11;
			this.dtToDate.Leave += new System.EventHandler(this.dtToDate_Leave);
			// 
			// dtFromDate
			// 
			this.dtFromDate.Location = new System.Drawing.Point(93, 35);
			this.dtFromDate.Name = "dtFromDate";
			this.dtFromDate.Size = new System.Drawing.Size(98, 20);
			this.dtFromDate.TabIndex = 6;
			this.dtFromDate.Leave += new System.EventHandler(this.dtFromDate_Leave);
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(218, 91);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 10;
			this.btnClose.Text = "Close";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// lblToDate
			// 
			this.lblToDate.Location = new System.Drawing.Point(204, 39);
			this.lblToDate.Name = "lblToDate";
			this.lblToDate.Size = new System.Drawing.Size(52, 13);
			this.lblToDate.TabIndex = 9;
			this.lblToDate.Text = "To Date :";
			// 
			// lblFromDate
			// 
			this.lblFromDate.Location = new System.Drawing.Point(31, 39);
			this.lblFromDate.Name = "lblFromDate";
			this.lblFromDate.Size = new System.Drawing.Size(62, 13);
			this.lblFromDate.TabIndex = 8;
			this.lblFromDate.Text = "From Date :";
			// 
			// btnView
			// 
			this.btnView.Location = new System.Drawing.Point(116, 91);
			this.btnView.Name = "btnView";
			this.btnView.Size = new System.Drawing.Size(75, 23);
			this.btnView.TabIndex = 5;
			this.btnView.Text = "View";
			this.btnView.UseVisualStyleBackColor = true;
			this.btnView.Click += new System.EventHandler(this.btnView_Click);
			// 
			// DateWiseStaffSalary
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(630, 540);
			this.Controls.Add(this.grpbDtWiseStaffPayDetl);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "DateWiseStaffSalary";
			this.Text = "DateWiseStaffSalary";
			this.Load += new System.EventHandler(this.DateWiseStaffSalary_Load);
			this.Resize += new System.EventHandler(this.DateWiseStaffSalary_Resize);
			this.grpbDtWiseStaffPayDetl.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void DateWiseStaffSalary_Load(object sender, System.EventArgs e)
		{
			dtFromDate.Format=DateTimePickerFormat.Custom;
			dtFromDate.CustomFormat=VELLENO.Class.getSettings.s_sDateFormat;
			dtToDate.Format=DateTimePickerFormat.Custom;
			dtToDate.CustomFormat=VELLENO.Class.getSettings.s_sDateFormat;
		}

		private void DateWiseStaffSalary_Resize(object sender, System.EventArgs e)
		{
			val.SetFrmSize(this);
		}

		private void dtFromDate_Leave(object sender, System.EventArgs e)
		{
			// A future value is replaced by the current date and time after the warning.
			if(dtFromDate.Value>System.DateTime.Now)
			{
				VELLENO.Class.getSettings.Message_Warning("From date not be future date.");
				dtFromDate.Value=System.DateTime.Now;
			}
		}

		private void dtToDate_Leave(object sender, System.EventArgs e)
		{
			if(dtToDate.Value>System.DateTime.Now)
			{
				VELLENO.Class.getSettings.Message_Warning("To date not be future date.");
				dtToDate.Value=System.DateTime.Now;
			}
		}

		private void btnClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void btnView_Click(object sender, System.EventArgs e)
		{
			process=new processing();
			if(dtFromDate.Value.Date>dtToDate.Value.Date)
			{
				VELLENO.Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
			}
			else
			{
				// repds is a field, so tables from an earlier run are removed before new ones are
				// added.
				repds.Tables.Clear();
				salaryPaid=true;
				FromDate=dtFromDate.Value;
				ToDate=dtToDate.Value;
				
				obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
				obj.studReceipt.MdiParent = this.MdiParent;

				worker=new System.ComponentModel.BackgroundWorker();
				worker.DoWork+=new DoWorkEventHandler(worker_DoWork);
				worker.RunWorkerCompleted+=new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
				worker.RunWorkerAsync();
				// ShowDialog blocks until the completion handler closes the dialog; only then are
				// the dialog and worker disposed.
				process.ShowDialog();
				process.Dispose();
				worker.Dispose();
			}
		}
		private void worker_DoWork(object sender, DoWorkEventArgs e)
		{
			ds=GetData.GetDataAsOut("Configuration");
			repds.Tables.Add(ds.Tables[0].Copy());
			ds=GetData.getInfo("Select StaffPaymentTable.PayID,StaffPaymentTable.TrainerID,StaffPaymentTable.PaymentDate,StaffPaymentTable.TotalAmount,StaffPaymentTable.TDS,StaffPaymentTable.NetPayment,TrainerDetails.F_Name,TrainerDetails.L_Name from StaffPaymentTable inner join TrainerDetails on StaffPaymentTable.TrainerID=TrainerDetails.TrainerID where StaffPaymentTable.PaymentDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(FromDate.Date)+"# and #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(ToDate.Date)+"#","StaffPaymentTable");
			// An empty result still adds its table but clears salaryPaid, so the report is not
			// shown.
			if(ds.Tables[0].Rows.Count==0)
				salaryPaid=false;
			repds.Tables.Add(ds.Tables[0].Copy());
			// Two report parameters, FromDate and ToDate, take the picker values including their
			// time of day.
			obj.studReceipt.paramNames = new object[2];
			obj.studReceipt.paramValues = new object[2];
			obj.studReceipt.paramNames[0] = "FromDate";
			obj.studReceipt.paramValues[0] = dtFromDate.Value;
			obj.studReceipt.paramNames[1] = "ToDate";
			obj.studReceipt.paramValues[1] = dtToDate.Value;
			VELLENO.Reports.RptReports.DateWiseStaffPayment crystalReport=new VELLENO.Reports.RptReports.DateWiseStaffPayment();
			crystalReport.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
			crystalReport.SetDataSource(repds);
			obj.studReceipt.crystalReport=crystalReport;
		}		
		/// <summary>
		/// An error is checked first, then the empty range; in both cases the report form, never
		/// shown, is disposed.
		/// </summary>
		private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			process.Close();
			if(e.Error!=null)
			{
				obj.studReceipt.Dispose();
				VELLENO.Class.getSettings.Message_Warning(e.Error.Message);
			}
			else if(!salaryPaid)
			{
				obj.studReceipt.Dispose();
				VELLENO.Class.getSettings.Message_Warning("No salary paid in selected date range.");
			}
			else
				obj.studReceipt.Show();
		}
	}
}
