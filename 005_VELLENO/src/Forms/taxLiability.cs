/*
 * Shows a tax liability report: the sums of payments, tax and installment amounts for installments
 * paid between two chosen dates. The View click checks the range, creates the report viewer form
 * and runs a BackgroundWorker under a modal progress dialog. The worker runs the aggregate query
 * and, when it has data, binds it with the logo and configuration tables to the report. The
 * completed handler closes the dialog and then shows or disposes the viewer. Both date pickers
 * share funRestrDt, which pulls a future date back to today.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using VELLENO.Class;

namespace VELLENO.Forms
{
	/// <summary>
	/// Summary description for taxLiability.
	/// </summary>
	public class taxLiability : System.Windows.Forms.Form
	{
		#region Declaration
			private System.Windows.Forms.GroupBox groupBox1;
			private System.Windows.Forms.DateTimePicker dtptodate;
			private System.Windows.Forms.Label label1;
			private System.Windows.Forms.DateTimePicker dtpfromdate;
			private System.Windows.Forms.Label label2;
			private VELLENO.UserComponents.ComButton btnView;
			private VELLENO.UserComponents.ComButton btnClose;
		#endregion

		#region Variable
			private System.ComponentModel.IContainer components = null;
			private VELLENO.Class.Validation val = new Validation();
			private VELLENO.Class.clsGetData GetData = new clsGetData();
			private ObjectClass obj = new ObjectClass();
			private DataSet ds = new DataSet();
			private DataSet repds = new DataSet();
			/// <summary>
			/// Written by worker_DoWork and read by worker_RunWorkerCompleted to choose between
			/// showing the report and the no-payment message.
			/// </summary>
			private bool recordfound = false ;
			/// <summary>
			/// Set together with strRestrictDt by a picker's ValueChanged handler just before
			/// funRestrDt runs. "todate" marks the to-date picker as the one to reset; any other
			/// value means the from-date picker.
			/// </summary>
			private string strToDt = "";
			private System.DateTime strRestrictDt;
        private BackgroundWorker worker;
        private processing process;
		#endregion
			#region Constructor
		public taxLiability()
		{
			InitializeComponent();
		}
			#endregion

		#region Dispose
	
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
		#endregion

		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
			this.btnView = new VELLENO.UserComponents.ComButton(this.components);
			this.dtptodate = new System.Windows.Forms.DateTimePicker();
			this.label1 = new System.Windows.Forms.Label();
			this.dtpfromdate = new System.Windows.Forms.DateTimePicker();
			this.label2 = new System.Windows.Forms.Label();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.btnClose);
			this.groupBox1.Controls.Add(this.btnView);
			this.groupBox1.Controls.Add(this.dtptodate);
			this.groupBox1.Controls.Add(this.label1);
			this.groupBox1.Controls.Add(this.dtpfromdate);
			this.groupBox1.Controls.Add(this.label2);
			this.groupBox1.Location = new System.Drawing.Point(12, 33);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(390, 119);
			this.groupBox1.TabIndex = 4;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Date Wise tax Liability";
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(184, 78);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 14;
			this.btnClose.Text = "Close";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnView
			// 
			this.btnView.Location = new System.Drawing.Point(98, 78);
			this.btnView.Name = "btnView";
			this.btnView.Size = new System.Drawing.Size(75, 23);
			this.btnView.TabIndex = 13;
			this.btnView.Text = "View";
			this.btnView.UseVisualStyleBackColor = true;
			this.btnView.Click += new System.EventHandler(this.btnView_Click);
			// 
			// dtptodate
			// 
			this.dtptodate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.dtptodate.Location = new System.Drawing.Point(265, 24);
			this.dtptodate.Name = "dtptodate";
			this.dtptodate.Size = new System.Drawing.Size(110, 20);
			this.dtptodate.TabIndex = 12;
			this.dtptodate.ValueChanged += new System.EventHandler(this.dtptodate_ValueChanged);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(207, 28);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(52, 13);
			this.label1.TabIndex = 11;
			this.label1.Text = "To Date :";
			// 
			// dtpfromdate
			// 
			this.dtpfromdate.Checked = false;
			this.dtpfromdate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.dtpfromdate.Location = new System.Drawing.Point(81, 24);
			this.dtpfromdate.Name = "dtpfromdate";
			this.dtpfromdate.Size = new System.Drawing.Size(110, 20);
			this.dtpfromdate.TabIndex = 10;
			this.dtpfromdate.ValueChanged += new System.EventHandler(this.dtpfromdate_ValueChanged);
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(19, 28);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(62, 13);
			this.label2.TabIndex = 9;
			this.label2.Text = "From Date :";
			// 
			// taxLiability
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.FloralWhite;
			this.ClientSize = new System.Drawing.Size(630, 540);
			this.Controls.Add(this.groupBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "taxLiability";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "taxLiability";
			this.Load += new System.EventHandler(this.taxLiability_Load);
			this.Resize += new System.EventHandler(this.taxLiability_Resize);
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		# region Button
		private void btnView_Click(object sender, System.EventArgs e)
		{
            process = new processing();
			// Only the date parts are compared, so an equal from and to date is a valid one-day
			// range.
			if(dtpfromdate.Value.Date > dtptodate.Value.Date)
			{
				getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
			}
			else
			{

				obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt(); 
				obj.studReceipt.MdiParent = this.MdiParent;
				worker = new BackgroundWorker();
                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted+=new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();
                // Blocks until worker_RunWorkerCompleted closes the dialog.
                process.ShowDialog();

			}
		}

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            DataSet imgds = new DataSet();
            imgds = GetData.GetDataAsOut("Configuration");
            String strQuery;
            // The # marks delimit date literals in month-day-year form, and BETWEEN includes both
            // days; with no matching rows each SUM is null.
            strQuery = "select sum(StudPay) as StudPay,sum(taxAmount) as TaxAmount,sum(InstallmentAmount) as InstallmentAmount from "
                + "InstallmentDetails where PayDate between #" + getSettings.get_set_Date_MMddyyyy(dtpfromdate.Value.Date) + "# AND #" + getSettings.get_set_Date_MMddyyyy(dtptodate.Value.Date) + "#";
            ds = GetData.getInfo(strQuery, "InstallmentDetails");
            string strDue = ds.Tables[0].Rows[0][0].ToString();
            // Example: if no installments were paid in the range, the first sum is null and its
            // text is empty, so no report is built and recordfound is false.
            if (strDue == "")
            {
                recordfound = false;
            }
            else
            {
                recordfound = true;
                string strTotal = "";
                string strStudPay = "";
                string strTax = "";
                DataTable dt = new DataTable();
                dt.TableName = "InstallmentDetails";
                // The report's InstallmentDetails table is fed this string-typed copy of the sums;
                // the loop runs once because the aggregate query returns a single row.
                dt.Columns.Add("InstallmentAmount", System.Type.GetType("System.String"));
                dt.Columns.Add("StudPay", System.Type.GetType("System.String"));
                dt.Columns.Add("TaxAmount", System.Type.GetType("System.String"));
                foreach (System.Data.DataRow drfee in ds.Tables["InstallmentDetails"].Rows)
                {
                    strTotal = drfee["InstallmentAmount"].ToString();
                    strStudPay = drfee["StudPay"].ToString();
                    strTax = drfee["TaxAmount"].ToString();

                    DataRow dr = dt.NewRow();
                    dr[0] = strTotal;
                    dr[1] = strStudPay;
                    dr[2] = strTax;
                    dt.Rows.Add(dr);
                }
                DataView dv = new DataView();
                dv = dt.DefaultView;
                // Index 0 pairs "todate" with the to date and index 1 pairs "FromDate" with the
                // from date; both arrays must keep that order.
                obj.studReceipt.paramNames = new object[2];
                obj.studReceipt.paramValues = new object[2];
                obj.studReceipt.paramNames[0] = "todate";
                obj.studReceipt.paramNames[1] = "FromDate";
                // The full picker values are passed here, time of day included, while the range
                // check and the query use only the date parts.
                obj.studReceipt.paramValues[0] = dtptodate.Value;
                obj.studReceipt.paramValues[1] = dtpfromdate.Value;

                VELLENO.Reports.RptReports.DateWiseInstallmentReport installmenttaxreport;
                installmenttaxreport = new VELLENO.Reports.RptReports.DateWiseInstallmentReport();
                ((CrystalDecisions.CrystalReports.Engine.ReportDocument)installmenttaxreport).Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                ((CrystalDecisions.CrystalReports.Engine.ReportDocument)installmenttaxreport).Database.Tables["InstallmentDetails"].SetDataSource(dv.Table);
                ((CrystalDecisions.CrystalReports.Engine.ReportDocument)installmenttaxreport).Database.Tables["Configuration"].SetDataSource(imgds);
                // The viewer gets the report only after all three tables are bound. On an empty
                // range it gets no report and is disposed by the completed handler.
                obj.studReceipt.crystalReport = installmenttaxreport;
            }
        }

        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Runs on the UI thread; closing the dialog lets btnView_Click return from ShowDialog.
            process.Close();
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
            }
            else if (!recordfound)
            {
                getSettings.Message_Warning("No Payment done in selected date range.");
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }
        #endregion

		#region Event
		private void taxLiability_Resize(object sender, System.EventArgs e)
		{
			val.SetFrmSize(this);
		}

		private void btnClose_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void taxLiability_Load(object sender, System.EventArgs e)
		{
			dtpfromdate.Format = DateTimePickerFormat.Custom ;
			dtpfromdate.CustomFormat = getSettings.s_sDateFormat ;
			dtptodate.Format = DateTimePickerFormat.Custom ;
			dtptodate.CustomFormat = getSettings.s_sDateFormat ;
		}

		private void dtpfromdate_ValueChanged(object sender, System.EventArgs e)
		{
			strRestrictDt = dtpfromdate.Value.Date;
			strToDt = "";
			funRestrDt();
		}

		public void funRestrDt()
		{		
			// Example: picking tomorrow in the to-date picker sets strToDt to "todate", so that
			// picker is reset to today. The reset raises ValueChanged again, but today is not
			// later than today, so there is no loop.
			if (strRestrictDt > System.DateTime.Now.Date)
			{
				if(strToDt == "todate")
				{
					this.dtptodate.Value = System.DateTime.Now.Date;
					this.dtptodate.Focus();
				}
				else
				{
					this.dtpfromdate.Value = System.DateTime.Now.Date;
					this.dtpfromdate.Focus();
				}
							
			}
		}

		private void dtptodate_ValueChanged(object sender, System.EventArgs e)
		{
			strRestrictDt = dtptodate.Value.Date;
			strToDt = "todate";
			funRestrDt();
		}
		#endregion
	}
}
