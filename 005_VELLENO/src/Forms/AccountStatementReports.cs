/*
 * Builds an account statement for a chosen date range and shows it as a Crystal report. The View
 * handler checks the range, creates the report form and a progress dialog, and starts a background
 * worker. The modal dialog stays open until the completion handler closes it and then shows the
 * report or a warning. The worker computes an opening balance from the financial year start up to
 * the day before the From date. It then gathers receipts and payments in the range into one table
 * sorted by date and gives each row a running balance.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;

namespace VELLENO.Forms
{
	/// <summary>
	/// Summary description for AccountStatementReports.
	/// </summary>
	public class AccountStatementReports : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox groupBox1;
		private VELLENO.UserComponents.ComButton btnView;
		private System.Windows.Forms.Label lblToDate;
		private System.Windows.Forms.DateTimePicker dtToDate;
		private System.Windows.Forms.Label lblFromDate;
		private VELLENO.UserComponents.ComButton btnClose;
		private System.Windows.Forms.DateTimePicker dtFromDate;
		private System.ComponentModel.BackgroundWorker worker;
		/// <summary>
		/// Progress dialog shown modally while the worker runs; only the completion handler closes
		/// it.
		/// </summary>
		private processing process;
		private System.ComponentModel.IContainer components = null;
		VELLENO.Class.Validation val=new VELLENO.Class.Validation();
		VELLENO.Class. clsGetData GetData=new VELLENO.Class.clsGetData();
		/// <summary>
		/// Holds the report form that the worker fills and the completion handler shows; a new one
		/// is made on each View click.
		/// </summary>
		private ObjectClass obj;
		public AccountStatementReports()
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
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.dtFromDate = new System.Windows.Forms.DateTimePicker();
			this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
			this.btnView = new VELLENO.UserComponents.ComButton(this.components);
			this.lblToDate = new System.Windows.Forms.Label();
			this.dtToDate = new System.Windows.Forms.DateTimePicker();
			this.lblFromDate = new System.Windows.Forms.Label();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.dtFromDate);
			this.groupBox1.Controls.Add(this.btnClose);
			this.groupBox1.Controls.Add(this.btnView);
			this.groupBox1.Controls.Add(this.lblToDate);
			this.groupBox1.Controls.Add(this.dtToDate);
			this.groupBox1.Controls.Add(this.lblFromDate);
			this.groupBox1.Location = new System.Drawing.Point(22, 39);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(358, 132);
			this.groupBox1.TabIndex = 4;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Account Statement";
			// 
			// dtFromDate
			// 
			this.dtFromDate.Location = new System.Drawing.Point(74, 40);
			this.dtFromDate.Name = "dtFromDate";
			this.dtFromDate.Size = new System.Drawing.Size(104, 20);
			this.dtFromDate.TabIndex = 10;
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(199, 91);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 9;
			this.btnClose.Text = "Close";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnView
			// 
			this.btnView.Location = new System.Drawing.Point(74, 91);
			this.btnView.Name = "btnView";
			this.btnView.Size = new System.Drawing.Size(75, 23);
			this.btnView.TabIndex = 8;
			this.btnView.Text = "View";
			this.btnView.UseVisualStyleBackColor = true;
			this.btnView.Click += new System.EventHandler(this.btnView_Click);
			// 
			// lblToDate
			// 
			this.lblToDate.Location = new System.Drawing.Point(196, 44);
			this.lblToDate.Name = "lblToDate";
			this.lblToDate.Size = new System.Drawing.Size(52, 13);
			this.lblToDate.TabIndex = 7;
			this.lblToDate.Text = "To Date :";
			// 
			// dtToDate
			// 
			this.dtToDate.Location = new System.Drawing.Point(252, 40);
			this.dtToDate.Name = "dtToDate";
			this.dtToDate.Size = new System.Drawing.Size(98, 20);
			this.dtToDate.TabIndex = 6;
			// 
			// lblFromDate
			// 
			this.lblFromDate.Location = new System.Drawing.Point(6, 44);
			this.lblFromDate.Name = "lblFromDate";
			this.lblFromDate.Size = new System.Drawing.Size(62, 13);
			this.lblFromDate.TabIndex = 4;
			this.lblFromDate.Text = "From Date :";
			// 
			// AccountStatementReports
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.FloralWhite;
			this.ClientSize = new System.Drawing.Size(630, 540);
			this.Controls.Add(this.groupBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "AccountStatementReports";
			this.Text = "AccountStatementReports";
			this.Load += new System.EventHandler(this.AccountStatementReports_Load);
			this.Resize += new System.EventHandler(this.AccountStatementReports_Resize);
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void AccountStatementReports_Load(object sender, System.EventArgs e)
		{
			dtFromDate.Format=DateTimePickerFormat.Custom;
			dtFromDate.CustomFormat=VELLENO.Class.getSettings.s_sDateFormat;
			dtToDate.Format=DateTimePickerFormat.Custom;
			dtToDate.CustomFormat=VELLENO.Class.getSettings.s_sDateFormat;
		}

		private void AccountStatementReports_Resize(object sender, System.EventArgs e)
		{
			val.SetFrmSize(this);
		}

		private void btnClose_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		private void btnView_Click(object sender, System.EventArgs e)
		{
			// Only the date parts are compared, so two values on the same day with different times
			// pass.
			if(dtFromDate.Value.Date>dtToDate.Value.Date)
			{
				VELLENO.Class.getSettings.Message_Warning("From Date Can Not Be Greater Than To Date.");
				dtFromDate.Focus();
			}
			else
			{
				obj = new ObjectClass();
				process=new processing();
				// The report form is created on the click, before the worker starts; DoWork only
				// sets its parameters and report.
				obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
				obj.studReceipt.MdiParent = this.MdiParent;

				worker=new System.ComponentModel.BackgroundWorker();
				worker.DoWork+=new DoWorkEventHandler(worker_DoWork);
				worker.RunWorkerCompleted+=new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
				worker.RunWorkerAsync();
				// RunWorkerAsync returns at once, and ShowDialog then blocks this handler until
				// worker_RunWorkerCompleted closes the dialog.
				process.ShowDialog();
			}
		}
		private void worker_DoWork(object sender, DoWorkEventArgs e)
		{
			DataSet ds=new DataSet();
			DataSet ds1=new DataSet();
			DataSet ds2=new DataSet();
			DataSet ds3=new DataSet();
			DataSet ds4=new DataSet();
			DataSet ds5=new DataSet();
			DataSet ds6=new DataSet();
			DateTime PayDate;
			PayDate=new DateTime();
			DateTime FyDate;
			FyDate=new DateTime();
	
			ds=GetData.GetDataAsOut("Configuration");
			// ds1 gathers the report's tables in turn: a copy of the Configuration table, then the
			// one-row AccountStatement header, then the transaction table with balances.
			ds1.Tables.Add(ds.Tables[0].Copy());
			int Balance=0;
			int Balance1=0;
			int mymonth=0;
			int myyear=0;
			// One-row header table holding the financial year start as text, the opening balance
			// and the chosen range.
			DataTable table=new DataTable("AccountStatement");
			table.Columns.Add("FinancialYearDate",System.Type.GetType("System.String"));
			table.Columns.Add("OpeningBalance",System.Type.GetType("System.Int32"));
			table.Columns.Add("FromDate", System.Type.GetType("System.DateTime"));
			table.Columns.Add("ToDate", System.Type.GetType("System.DateTime"));
			// The financial year comes from the earliest installment ever paid. With no
			// installments, MIN is null and From date is used instead.
			ds=GetData.getInfo("Select MIN(PayDate) from InstallmentDetails","InstallmentDetails");
			PayDate=ds.Tables[0].Rows[0][0].ToString()=="" ? dtFromDate.Value.Date : Convert.ToDateTime(ds.Tables[0].Rows[0][0].ToString());
			DataRow row=table.NewRow();
			mymonth=PayDate.Month;
			myyear=PayDate.Year;
			// The financial year starts in April, so a payment in January to March belongs to the
			// year that began the previous April; a February payment gives 1 April of the year
			// before.
			if(mymonth<4)
			{
				myyear=myyear-1;
			}
			// The date is built from its parts, so it reads as 1 April under any culture.
			FyDate=new DateTime(myyear,4,1);
			FyDate=DateTime.Parse(VELLENO.Class.getSettings.get_set_Date_MMddyyyy(FyDate.Date),System.Globalization.CultureInfo.InvariantCulture);
			row[0]=FyDate.ToString("dd-MMM-yyyy");
			// Opening balance is the receipts minus the expenses, staff payments and refunds, each
			// summed from the financial year start to the day before From date; each iif/ISNULL
			// pair turns an empty sum into 0.
			ds2=GetData.getInfo("Select (iif(ISNULL(SUM(StudPay)),0,SUM(StudPay))-((Select iif(ISNULL(sum(Amount)),0,SUM(Amount)) from Expenses where ExpenseDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(FyDate.Date)+"# And #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.AddDays(-1).Date)+"#)+(Select iif(ISNULL(sum(TotalAmount) ),0,sum(TotalAmount) )  from StaffPaymentTable where PaymentDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(FyDate.Date)+"# And #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.AddDays(-1).Date)+"#)+ (Select iif(ISNULL(sum(RefundAmount) ),0,sum(RefundAmount) )  from Refund where RefundDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(FyDate.Date)+"# And #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.AddDays(-1).Date)+"#))) AS OpeningBalance from InstallmentDetails where PayDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(FyDate.Date)+"# And #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.AddDays(-1).Date)+"#","OpeningBalance");
			// An empty result is stored as an opening balance of 0.
			if(ds2.Tables[0].Rows[0][0].ToString()=="")
			{
				row[1]="0";
				Balance=0;
			}
			else
			{
				row[1]=Convert.ToInt32(ds2.Tables[0].Rows[0][0].ToString());
				Balance=Convert.ToInt32(row[1]);
			}
			row[2]=dtFromDate.Value.Date.ToString();
			row[3]=dtToDate.Value.Date.ToString();
			table.Rows.Add(row);
		    
			ds1.Tables.Add(table.Copy());
		
			Balance1=0;
			// Receipts are credits; the cheque column holds bank, number and date only for cheque
			// payments, and empty text otherwise.
			ds3=GetData.getInfo("Select PayDate as PaymentDate,FName&' '&LName as Name,StudPay as Credit, 0 as Debit,IIF(ByCheque=true,'Bank :'+BankName+ '    Chq. No. :'+ChequeNo+'    Date : '+Format([ChequeDate],'dd-MMM-yyyy'),'')  as ChequeNo,BankName as BankName from InstallmentDetails inner join StudentReg on InstallmentDetails.StudID=StudentReg.StudID where PayDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date)+"# And #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date)+"# order by PayDate,InstId","CreditAmount");
			ds4=GetData.getInfo("Select ExpenseDate as PaymentDate,Type+' (Expense)' as Name,0 as Credit,Amount as Debit,'' as ChequeNo,'' as BankName from Expenses inner join ExpenseTypes on Expenses.ExpenseTypeID=ExpenseTypes.ID where ExpenseDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date)+"# And #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date)+"# order by ExpenseDate","CreditAmount");
			// All four queries name their table CreditAmount, so each Merge appends its rows to
			// that one table and drops columns it lacks.
			ds3.Merge(ds4,true,MissingSchemaAction.Ignore);

			ds5=GetData.getInfo("Select a.PaymentDate as PaymentDate,b.F_Name+' '+b.L_Name+' (Staff)' as Name,0 as Credit, a.TotalAmount as Debit,IIF(Cheque=true,'Bank : '+a.BankName+'    Chq. No. : '+ a.ChequeNo+'    Date : '+Format([a.ChequeDate],'dd-MMM-yyyy'),'') as ChequeNo,a.BankName as BankName from StaffPaymentTable a inner join TrainerDetails b on a.TrainerId=b.TrainerId where a.PaymentDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date)+"# And #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date)+"# order by PaymentDate","CreditAmount");
			ds3.Merge(ds5,true,MissingSchemaAction.Ignore);
			
			ds6=GetData.getInfo("Select a.RefundDate as PaymentDate,b.FName&' '&b.LName&' (Refund)' as Name,0 as Credit, a.RefundAmount as Debit,'' as ChequeNo,'' as BankName from Refund a inner join StudentReg b on a.StudId=b.StudId where a.RefundDate between #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date)+"# And #"+VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date)+"# order by RefundDate","CreditAmount");
			ds3.Merge(ds6,true,MissingSchemaAction.Ignore);

			
			// Sorting the merged rows by PaymentDate puts receipts, expenses, staff payments and
			// refunds in date order, which the running balance below relies on.
			DataView view=ds3.Tables[0].DefaultView;
			view.Sort = "PaymentDate ASC";
			DataTable dt=new DataTable();
			DataSet ds7=new DataSet();
			dt = view.ToTable();
			ds7.Tables.Add(dt.Copy());
			// Balance becomes column index 6, after PaymentDate, Name, Credit, Debit, ChequeNo and
			// BankName, and the loop reads it through that index.
			DataColumn dc = new DataColumn("Balance");
			ds7.Tables[0].Columns.Add(dc);
			// The first row starts from the opening balance, and each later row takes the previous
			// balance plus Credit, or minus Debit when Credit is 0; with an opening 1000, an
			// expense of 200 gives 800, then a receipt of 500 gives 1300.
			for(int k=0; k<ds7.Tables[0].Rows.Count; k++)
			{
				if(ds7.Tables[0].Rows[k][6].ToString()=="")
				{
					if(k==0)
					{
						// For the first row a positive Debit is subtracted; otherwise Credit is
						// added.
						if(Convert.ToInt32(ds7.Tables[0].Rows[k][3])>0)
							Balance1=Balance-Convert.ToInt32(ds7.Tables[0].Rows[k][3]);
						else
							Balance1=Balance+Convert.ToInt32(ds7.Tables[0].Rows[k][2].ToString());
						ds7.Tables[0].Rows[k]["Balance"]=Balance1;
					}
					else if(k>0)
					{
						// Credit is compared as text with "0", so any non-zero credit is added and
						// a zero credit means the row is a debit.
						if(ds7.Tables[0].Rows[k][2].ToString()!="0")
						{
							Balance1=Convert.ToInt32(ds7.Tables[0].Rows[k-1][6].ToString())+Convert.ToInt32(ds7.Tables[0].Rows[k][2].ToString());
							ds7.Tables[0].Rows[k]["Balance"]=Balance1;
						}
						else
						{
							Balance1=Convert.ToInt32(ds7.Tables[0].Rows[k-1][6].ToString())-Convert.ToInt32(ds7.Tables[0].Rows[k][3].ToString());
							ds7.Tables[0].Rows[k]["Balance"]=Balance1;
						}
					}
				}
			}
			ds1.Tables.Add(ds7.Tables[0].Copy());
			// The one report parameter, ClosingBalance, is the last running balance, or the
			// opening balance when the range has no transactions.
			obj.studReceipt.paramNames = new object[1];
			obj.studReceipt.paramValues = new object[1];
			obj.studReceipt.paramNames[0] = "ClosingBalance";
			if(ds7.Tables[0].Rows.Count==0)
				Balance1=Balance;
			obj.studReceipt.paramValues[0] = Balance1;
			VELLENO.Reports.RptReports.rptAccountStatement crystalReport=new VELLENO.Reports.RptReports.rptAccountStatement();
			// The report's Images table is filled with the logo before the data set is bound.
			crystalReport.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
			crystalReport.SetDataSource(ds1);
			obj.studReceipt.crystalReport=crystalReport;
		}		
		private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			// Runs after DoWork finishes or throws; closing the dialog first ends the modal wait
			// in btnView_Click, and an exception from DoWork arrives as e.Error and is shown
			// instead of the report.
			process.Close();
			if(e.Error!=null)
			{
				VELLENO.Class.getSettings.Message_Warning(e.Error.Message);
				return;
			}
			obj.studReceipt.Show();
		}
	}
}
