/*
 * Builds a batch attendance report for a chosen date range and shows it in a report viewer form.
 * Clicking View checks the batch and the dates, then starts a background worker while a modal
 * progress dialog blocks the screen. The worker loads configuration, the attendance sessions in
 * the range and a per-session transaction count into one shared DataSet, then binds that DataSet
 * to a Crystal report. The completion handler closes the dialog and either shows the viewer or
 * discards it. Each date picker is pulled back to today if it is set later than today.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Data.OleDb;
using CrystalDecisions.Shared;
using CrystalDecisions.CrystalReports.Engine;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;

namespace VELLENO.Forms
{
	/// <summary>
	/// Summary description for DateWiseAttendance.
	/// </summary>
	public class DateWiseAttendance : System.Windows.Forms.Form
	{
		private System.Windows.Forms.GroupBox groupBox2;
		private VELLENO.UserComponents.ComButton comButton2;
		private System.Windows.Forms.DateTimePicker dtToDate;
		private System.Windows.Forms.Label label5;
		private VELLENO.UserComponents.ComButton comButton1;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.DateTimePicker dtFromDate;
		private VELLENO.UserComponents.ClsComboBox cmbBatch1;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label lblShowLastAttDate;
	
		/// <summary>
		/// Required designer variable.
		/// </summary>
		
		private System.ComponentModel.IContainer components = null;
		VELLENO.Class.Validation val=new VELLENO.Class.Validation();
		VELLENO.Class.clsGetData GetData=new VELLENO.Class.clsGetData();
		private ObjectClass obj = new ObjectClass();

		/// <summary>
		/// ds is overwritten by each query in turn, while repds collects the tables the report
		/// binds to and lives across clicks.
		/// </summary>
		DataSet ds =new DataSet();
		DataSet repds=new DataSet();		
		private System.ComponentModel.BackgroundWorker worker;
		private processing process;
		private System.DateTime restrictDt;
		string batchname="";
		string batchid="";
		/// <summary>
		/// Comma-separated attendance IDs built by the worker, then split again to count
		/// transaction rows per session.
		/// </summary>
		string attendanceids="";
		/// <summary>
		/// Set by the worker and read by the completion handler to choose between showing the
		/// report and warning the user.
		/// </summary>
		bool attendancetaken=false;
		/// <summary>
		/// Together with restrictDt, tells funRestrDt which date was changed and which picker to
		/// reset.
		/// </summary>
		string strRestrictDt="";
		public DateWiseAttendance()
		{
			InitializeComponent();
		}


		
		/// <summary>
		/// Index 0 of the batch combo counts as no selection. The report viewer is created here on
		/// the UI thread, before the worker starts, because the worker fills in its parameters and
		/// report.
		/// </summary>
		private void comButton1_Click(object sender, System.EventArgs e)
		{
			process=new processing();
			if(cmbBatch1.SelectedIndex>0)
			{
				if(dtFromDate.Value.Date>dtToDate.Value.Date)
				{
					getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
				}
				else
				{	
					// repds is reused across clicks, so its tables are cleared first; otherwise
					// adding a second table named Configuration would throw a duplicate-name
					// exception.
					repds.Tables.Clear();
					obj.studReceipt=new VELLENO.Reports.ReportsForm.frmStdRecipt();
					obj.studReceipt.MdiParent=this.MdiParent;
					// The batch name and ID are captured on the UI thread for the worker to use.
					batchname=cmbBatch1.Text;		
					batchid=cmbBatch1.SelectedValue.ToString();
					attendanceids="0";

					worker=new BackgroundWorker();
					worker.DoWork+=new DoWorkEventHandler(worker_DoWork);
					worker.RunWorkerCompleted+=new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
					worker.RunWorkerAsync();
					// ShowDialog blocks here until the completion handler closes the progress
					// dialog.
					process.ShowDialog();
				}
			}
			else
			{	
				getSettings.Message_Warning("Please select batch.");
				this.cmbBatch1.Focus();
			}		
		}
		/// <summary>
		/// Runs on the worker thread, and any exception it throws arrives as e.Error in the
		/// completion handler. Tables reach repds in this order: Configuration, AttendanceMaster,
		/// then the built AttendanceTransaction table.
		/// </summary>
		void worker_DoWork(object sender,DoWorkEventArgs e)
		{
			ds=GetData.GetDataAsOut("Configuration");
			repds.Tables.Add(ds.Tables[0].Copy());    
		
			// Dates are sent as MM/dd/yyyy inside # delimiters, the Access date-literal form, and
			// BETWEEN includes both ends of the range.
			string query="select * from AttendanceMaster where BatchId="+batchid+" and AttendanceDate between #"+getSettings.get_set_Date_MMddyyyy(this.dtFromDate.Value.Date)+"# AND #"+getSettings.get_set_Date_MMddyyyy(this.dtToDate.Value.Date)+"# order by AttendanceDate";
			ds=GetData.getInfo(query,"AttendanceMaster");

			if(ds.Tables[0].Rows.Count>0)
			{
				attendancetaken=true;
				repds.Tables.Add(ds.Tables[0].Copy()); 
				// Joins the first-column IDs with commas, adding no comma after the last one.
				for(int i=0;i< ds.Tables[0].Rows.Count;i++)
				{
					if(i<ds.Tables[0].Rows.Count-1)
						attendanceids+=ds.Tables[0].Rows[i][0].ToString()+",";
					else
						attendanceids+=ds.Tables[0].Rows[i][0].ToString();
				}
				// Builds a two-column table whose second column receives, for each session ID, the
				// count of its AttendanceTransaction rows rather than a student ID.
				DataTable dt=new DataTable("AttendanceTransaction");
				dt.Columns.Add(new DataColumn("AttendanceID",System.Type.GetType("System.Int32")));
				dt.Columns.Add(new DataColumn("StudentID",System.Type.GetType("System.Int32")));
				string[] attids=attendanceids.Split(',');
				foreach(string item in attids)
				{
					DataRow row=dt.NewRow();
					row[0]=item;
					ds=GetData.getInfo("select count(AttendanceID) from AttendanceTransaction where AttendanceID = " +item,"AttendanceTransaction");
					row[1]=ds.Tables[0].Rows[0][0].ToString();
					dt.Rows.Add(row);
				}

				repds.Tables.Add(dt); 
								
				object[] page={"nBatchID",batchid,"nStudentID"};

				// The number of rows returned for this batch becomes the NoOfStuds report
				// parameter.
				ds=GetData.GetDataAsOut1("StudentBatch",page,2);		
				int noofstudents=ds.Tables[0].Rows.Count;

				object[] refr={"nCourseID"};
				object[] gcol={"nCourseID"};
				object[] wherecno={"nBatchID"};
				object[] values={batchid};
				object[] operators={"="};

				ds=GetData.GetDataAsOutByCondition("Batch",refr,gcol,1,0,wherecno,values,operators);

				// paramNames and paramValues are matched by index, so both arrays must keep the
				// same length and order.
				obj.studReceipt.paramNames=new object[4];
				obj.studReceipt.paramValues=new object[4];

				obj.studReceipt.paramNames[0]="date1";
				obj.studReceipt.paramNames[1]="date2";
				obj.studReceipt.paramNames[2]="batch";
				obj.studReceipt.paramNames[3]="NoOfStuds";

				obj.studReceipt.paramValues[0]=this.dtFromDate.Value;
				obj.studReceipt.paramValues[1]=this.dtToDate.Value;
				obj.studReceipt.paramValues[2]=batchname;
				obj.studReceipt.paramValues[3]=noofstudents;

				BatchWiseAttendanceReport crp=new BatchWiseAttendanceReport();
				// The Images table gets its data from the logo source separately, before the whole
				// DataSet is bound.
				crp.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
				crp.SetDataSource(repds);
				obj.studReceipt.crystalReport=crp;
			}
			else
			{
				attendancetaken=false;
			}
		}
		/// <summary>
		/// Runs on the UI thread after the worker ends. The progress dialog is closed first so that
		/// the blocked ShowDialog in the click handler returns.
		/// </summary>
		private void worker_RunWorkerCompleted(object sender,RunWorkerCompletedEventArgs e)
		{
			process.Close();
			if(e.Error!=null)
			{
				getSettings.Message_Warning(e.Error.Message);
				return;
			}
			if(!attendancetaken)
			{
				getSettings.Message_Warning("No Attendance Taken For the Selected Batch on the Date Range Entered");
				// The viewer form was created before the worker ran, so it is disposed when there
				// is nothing to show.
				obj.studReceipt.Dispose();
			}
			else
			{
				obj.studReceipt.Show();
			}
		}

		/// <summary>
		/// Both pickers use the application-wide date format. The label shows the date of the
		/// highest AttendanceID. On an empty table that maximum comes back null, its text is empty,
		/// and the label is hidden instead.
		/// </summary>
		private void DateWiseAttendance_Load(object sender, System.EventArgs e)
		{
			dtFromDate.Format=DateTimePickerFormat.Custom ;
			dtFromDate.CustomFormat=getSettings.s_sDateFormat;

			dtToDate.Format=DateTimePickerFormat.Custom ;
			dtToDate.CustomFormat=getSettings.s_sDateFormat;
	
			GetData.Fillcombo(this.cmbBatch1 ,"Batch","BatchName","nBatchID",true,"BatchName");		
			DataSet dsl=new DataSet();
			dsl=GetData.getInfo("Select Max(AttendanceID) from AttendanceMaster","AttendanceMaster");
			if(dsl.Tables[0].Rows[0][0].ToString()!="")
			{
				dsl=GetData.getInfo("Select AttendanceDate from AttendanceMaster where AttendanceID="+ Convert.ToInt32(dsl.Tables[0].Rows[0][0].ToString()),"AttendanceMaster");
				DateTime dt=Convert.ToDateTime(dsl.Tables[0].Rows[0][0].ToString());
				lblShowLastAttDate.Text="Last Attendance Taken :"+dt.ToString(getSettings.s_sDateFormat);
			}
			else
			{
				lblShowLastAttDate.Visible =false;
			}
		}

		private void DateWiseAttendance_Resize(object sender, System.EventArgs e)
		{
			val.SetFrmSize(this);
		}

		private void comButton2_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// The flag value todate makes funRestrDt reset the From picker; an empty flag resets the
		/// To picker.
		/// </summary>
		private void dtFromDate_ValueChanged(object sender, System.EventArgs e)
		{
			restrictDt=dtFromDate.Value.Date;
			strRestrictDt="todate";
			funRestrDt();
		}

		private void dtToDate_ValueChanged(object sender, System.EventArgs e)
		{
			restrictDt=dtToDate.Value.Date;
			strRestrictDt="";
			funRestrDt();
		}
		/// <summary>
		/// Only a date later than today is corrected, and it is set to today. Setting Value raises
		/// ValueChanged again, but today is not later than today, so the second pass changes
		/// nothing. For example, choosing tomorrow in To Date puts it back to today and focuses
		/// that picker.
		/// </summary>
		public void funRestrDt()
		{
			if(restrictDt>DateTime.Now.Date)
			{
				if(strRestrictDt=="todate")
				{
					dtFromDate.Value=DateTime.Now.Date;
					dtFromDate.Focus();	
				}
				else{
					dtToDate.Value=DateTime.Now.Date;
					dtToDate.Focus();	
				}
			}
		}
		/// <summary>
		/// Finds the latest attendance date inside the chosen range, narrowed to the selected batch
		/// when one is chosen. It shows that date in the label, or clears the label when there is
		/// none.
		/// </summary>
		private void getLastAttendanceDate()
		{
			string strSql="";
			string sfilter=" AND AttendanceDate BETWEEN #"+ getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date)+"# AND #"+ getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date)+"# ";
			if (cmbBatch1.SelectedIndex>0) sfilter =sfilter+" AND BatchId=" + Convert.ToInt32(cmbBatch1.SelectedValue) ;
						
			strSql="SELECT MAX( AttendanceDate) FROM AttendanceMaster WHERE AttendanceId<>0 " +sfilter;

			DataSet dsBatch=GetData.getInfo(strSql,"Attendance");
			DateTime dt=DateTime.Now.Date;
			if(!string.IsNullOrEmpty(dsBatch.Tables[0].Rows[0][0].ToString()))
			{
				dt=Convert.ToDateTime(dsBatch.Tables[0].Rows[0][0].ToString());
				lblShowLastAttDate.Text="Last Attendance Taken :"+dt.ToString(getSettings.s_sDateFormat);
			}
			else lblShowLastAttDate.Text="";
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
			this.groupBox2 = new System.Windows.Forms.GroupBox();
			this.lblShowLastAttDate = new System.Windows.Forms.Label();
			this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
			this.dtToDate = new System.Windows.Forms.DateTimePicker();
			this.label5 = new System.Windows.Forms.Label();
			this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
			this.label3 = new System.Windows.Forms.Label();
			this.dtFromDate = new System.Windows.Forms.DateTimePicker();
			this.cmbBatch1 = new VELLENO.UserComponents.ClsComboBox(this.components);
			this.label4 = new System.Windows.Forms.Label();
			this.groupBox2.SuspendLayout();
			this.SuspendLayout();
			// 
			// groupBox2
			// 
			this.groupBox2.Controls.Add(this.lblShowLastAttDate);
			this.groupBox2.Controls.Add(this.comButton2);
			this.groupBox2.Controls.Add(this.dtToDate);
			this.groupBox2.Controls.Add(this.label5);
			this.groupBox2.Controls.Add(this.comButton1);
			this.groupBox2.Controls.Add(this.label3);
			this.groupBox2.Controls.Add(this.dtFromDate);
			this.groupBox2.Controls.Add(this.cmbBatch1);
			this.groupBox2.Controls.Add(this.label4);
			this.groupBox2.Location = new System.Drawing.Point(12, 27);
			this.groupBox2.Name = "groupBox2";
			this.groupBox2.Size = new System.Drawing.Size(382, 185);
			this.groupBox2.TabIndex = 8;
			this.groupBox2.TabStop = false;
			this.groupBox2.Text = "Date Wise Attendance Report";
			// 
			// lblShowLastAttDate
			// 
			this.lblShowLastAttDate.AutoSize = true;
			this.lblShowLastAttDate.ForeColor = System.Drawing.Color.Red;
			this.lblShowLastAttDate.Location = new System.Drawing.Point(36, 113);
			this.lblShowLastAttDate.Name = "lblShowLastAttDate";
			this.lblShowLastAttDate.Size = new System.Drawing.Size(0, 13);
			this.lblShowLastAttDate.TabIndex = 20;
			this.lblShowLastAttDate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// comButton2
			// 
			this.comButton2.BackColor = System.Drawing.Color.Transparent;
			this.comButton2.Location = new System.Drawing.Point(193, 141);
			this.comButton2.Name = "comButton2";
			this.comButton2.Size = new System.Drawing.Size(49, 21);
			this.comButton2.TabIndex = 4;
			this.comButton2.Text = "Close";
			this.comButton2.UseVisualStyleBackColor = false;
			this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
			// 
			// dtToDate
			// 
			this.dtToDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.dtToDate.Location = new System.Drawing.Point(244, 74);
			this.dtToDate.Name = "dtToDate";
			this.dtToDate.Size = new System.Drawing.Size(86, 20);
			this.dtToDate.TabIndex = 2;
			this.dtToDate.ValueChanged += new System.EventHandler(this.dtToDate_ValueChanged);
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(192, 78);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(52, 13);
			this.label5.TabIndex = 12;
			this.label5.Text = "To Date :";
			// 
			// comButton1
			// 
			this.comButton1.BackColor = System.Drawing.Color.Transparent;
			this.comButton1.Location = new System.Drawing.Point(131, 141);
			this.comButton1.Name = "comButton1";
			this.comButton1.Size = new System.Drawing.Size(41, 21);
			this.comButton1.TabIndex = 3;
			this.comButton1.Text = "View";
			this.comButton1.UseVisualStyleBackColor = false;
			this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(36, 41);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(41, 13);
			this.label3.TabIndex = 7;
			this.label3.Text = "Batch :";
			// 
			// dtFromDate
			// 
			this.dtFromDate.Format = System.Windows.Forms.DateTimePickerFormat.Short;
			this.dtFromDate.Location = new System.Drawing.Point(99, 74);
			this.dtFromDate.Name = "dtFromDate";
			this.dtFromDate.Size = new System.Drawing.Size(89, 20);
			this.dtFromDate.TabIndex = 1;
			this.dtFromDate.ValueChanged += new System.EventHandler(this.dtFromDate_ValueChanged);
			// 
			// cmbBatch1
			// 
			this.cmbBatch1.FormattingEnabled = true;
			this.cmbBatch1.Location = new System.Drawing.Point(83, 38);
			this.cmbBatch1.Name = "cmbBatch1";
			this.cmbBatch1.Size = new System.Drawing.Size(137, 21);
			this.cmbBatch1.TabIndex = 0;
			this.cmbBatch1.SelectedIndexChanged += new System.EventHandler(this.cmbBatch1_SelectedIndexChanged);
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(36, 78);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(62, 13);
			this.label4.TabIndex = 9;
			this.label4.Text = "From Date :";
			// 
			// DateWiseAttendance
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(630, 540);
			this.Controls.Add(this.groupBox2);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "DateWiseAttendance";
			this.Text = "DateWiseAttendance";
			this.Load += new System.EventHandler(this.DateWiseAttendance_Load);
			this.Resize += new System.EventHandler(this.DateWiseAttendance_Resize);
			this.groupBox2.ResumeLayout(false);
			this.groupBox2.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

		private void cmbBatch1_SelectedIndexChanged(object sender, System.EventArgs e)
		{

		}

	
	}
}
