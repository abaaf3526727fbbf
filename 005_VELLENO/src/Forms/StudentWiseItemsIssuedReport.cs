/*
 * Builds a report of the materials issued to one registered student. The combo lists students
 * whose Reg value is 1. View captures the chosen ID and name, creates the report viewer, and runs
 * a background worker while a modal progress dialog blocks. The worker gathers configuration, the
 * student's issued-material rows and a material-name lookup into one DataSet and binds it to a
 * Crystal report. The completion handler closes the dialog and then either shows the viewer or
 * disposes it with a warning.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;

namespace VELLENO.Forms
{
	/// <summary>
	/// Summary description for StudentWiseItemsIssuedReport.
	/// </summary>
	public class StudentWiseItemsIssuedReport : System.Windows.Forms.Form
	{
		private System.ComponentModel.BackgroundWorker worker;
		private System.Data.DataSet repds;
		private processing process;
		private System.Windows.Forms.Label label1;
		private VELLENO.UserComponents.ClsComboBox cmbStudentName;
		private VELLENO.UserComponents.ComButton cmdShow;
		private VELLENO.UserComponents.ComButton btnCancel;
		private System.Windows.Forms.GroupBox groupBox1;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		
		private System.ComponentModel.IContainer components = null;
		
		/// <summary>
		/// Written by the worker and read by the completion handler.
		/// </summary>
		bool studentfound=false;
		VELLENO.Class.Validation val=new VELLENO.Class.Validation();
		VELLENO.Class.clsGetData GetData=new VELLENO.Class.clsGetData();
		private ObjectClass obj = new ObjectClass();

		DataSet ds=new DataSet();
		string id="0";
		string name="";

		public StudentWiseItemsIssuedReport()
		{
			InitializeComponent();
		}
		private void StudentWiseItemsIssuedReport_Load(object sender, System.EventArgs e)
		{
			object[] table={"Reg"};
			object[] cNo={1};
			object[] operators={"="};
			
			// The display text joins first, middle and last names with spaces using the Access &
			// operator. The value is StudID, the filter is Reg = 1, and the list is ordered by
			// FName.
			GetData.Fillcombo(this.cmbStudentName ,"StudentReg","FName &\" \"& MName&\" \"& LName","StudID",table,cNo,operators,0,true,"FName");
		}
		private void cmdShow_Click(object sender, System.EventArgs e)
		{
			// Index 0 of the combo counts as no selection.
			if (cmbStudentName.SelectedIndex>0)
			{
				// The ID and name are copied to fields so the worker does not read the combo.
				id=cmbStudentName.SelectedValue.ToString();
				name=cmbStudentName.Text;		
				process=new processing();
				obj.studReceipt=new VELLENO.Reports.ReportsForm.frmStdRecipt();
				obj.studReceipt.MdiParent=this.MdiParent;
				worker=new BackgroundWorker();
				worker.DoWork+=new DoWorkEventHandler(worker_DoWork);
				worker.RunWorkerCompleted+=new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
				worker.RunWorkerAsync();
				// Blocks here until the completion handler closes the progress dialog.
				process.ShowDialog();
			}
			else
			{
				getSettings.Message_Warning("Please select student.");
				cmbStudentName.Focus();
			}		
		}
		void worker_DoWork(object sender,DoWorkEventArgs e)
		{
			// A new DataSet is made for each run, so tables from an earlier click never clash by
			// name.
			repds=new DataSet();
			ds=GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration","Configuration");
			repds.Tables.Add(ds.Tables[0].Copy());
			
			ds=GetData.getInfo("select * from StudentIssuedMaterials where StudID= "+id,"StudentIssuedMaterials");
			if(ds.Tables[0].Rows.Count>0)
			{	
				repds.Tables.Add(ds.Tables[0].Copy());		
				studentfound=true;
				// Material IDs and names are added as a lookup table beside the issued rows.
				ds=GetData.getInfo("select ID,Name from IssueMaterial","IssueMaterial");
				repds.Tables.Add(ds.Tables[0].Copy());
			
				// paramNames and paramValues are matched by index; name is the single report
				// parameter.
				obj.studReceipt.paramNames=new object[1];
				obj.studReceipt.paramValues=new object[1];

				obj.studReceipt.paramNames[0]="name";
				obj.studReceipt.paramValues[0]=name;

				StudentWiseItemIssuesReport crp=new StudentWiseItemIssuesReport();
				crp.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
				crp.SetDataSource(repds);

				obj.studReceipt.crystalReport=crp;
			}
			else
			{
				studentfound=false;
			}
		}
		/// <summary>
		/// Runs on the UI thread. The error case and the no-items case both dispose the viewer form
		/// created before the worker ran; only a student with issued items gets the viewer shown.
		/// </summary>
		private void worker_RunWorkerCompleted(object sender,RunWorkerCompletedEventArgs e)
		{
			process.Close();
			if(e.Error!=null)
			{
				obj.studReceipt.Dispose();
				getSettings.Message_Warning(e.Error.Message);
			}
			else if(!studentfound)
			{
				obj.studReceipt.Dispose();
				getSettings.Message_Warning("No item issued to selected student.");
			}
			else
			{
				obj.studReceipt.Show();
			}
		}

		private void StudentWiseItemsIssuedReport_Resize(object sender, System.EventArgs e)
		{
			val.SetFrmSize(this);
		}

		private void btnCancel_Click(object sender, System.EventArgs e)
		{
			this.Close();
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
			this.label1 = new System.Windows.Forms.Label();
			this.cmbStudentName = new VELLENO.UserComponents.ClsComboBox(this.components);
			this.cmdShow = new VELLENO.UserComponents.ComButton(this.components);
			this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(25, 38);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(81, 13);
			this.label1.TabIndex = 0;
			this.label1.Text = "Student Name :";
			// 
			// cmbStudentName
			// 
			this.cmbStudentName.FormattingEnabled = true;
			this.cmbStudentName.Location = new System.Drawing.Point(112, 35);
			this.cmbStudentName.Name = "cmbStudentName";
			this.cmbStudentName.Size = new System.Drawing.Size(121, 21);
			this.cmbStudentName.TabIndex = 1;
			// 
			// cmdShow
			// 
			this.cmdShow.Location = new System.Drawing.Point(112, 82);
			this.cmdShow.Name = "cmdShow";
			this.cmdShow.Size = new System.Drawing.Size(63, 23);
			this.cmdShow.TabIndex = 42;
			this.cmdShow.Text = "View";
			this.cmdShow.UseVisualStyleBackColor = true;
			this.cmdShow.Click += new System.EventHandler(this.cmdShow_Click);
			// 
			// btnCancel
			// 
			this.btnCancel.Location = new System.Drawing.Point(181, 82);
			this.btnCancel.Name = "btnCancel";
			this.btnCancel.Size = new System.Drawing.Size(57, 23);
			this.btnCancel.TabIndex = 41;
			this.btnCancel.Text = "Cancel";
			this.btnCancel.UseVisualStyleBackColor = true;
			this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.cmdShow);
			this.groupBox1.Controls.Add(this.label1);
			this.groupBox1.Controls.Add(this.btnCancel);
			this.groupBox1.Controls.Add(this.cmbStudentName);
			this.groupBox1.Location = new System.Drawing.Point(12, 30);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(305, 131);
			this.groupBox1.TabIndex = 43;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Student Wise Items Issued Report";
			// 
			// StudentWiseItemsIssuedReport
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(630, 540);
			this.Controls.Add(this.groupBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "StudentWiseItemsIssuedReport";
			this.Text = "StudentWiseItemsIssuedReport";
			this.Load += new System.EventHandler(this.StudentWiseItemsIssuedReport_Load);
			this.Resize += new System.EventHandler(this.StudentWiseItemsIssuedReport_Resize);
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

	
	}
}
