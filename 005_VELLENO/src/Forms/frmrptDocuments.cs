/*
 * Report filter form that turns the chosen document type, batch, student, submission dates, sort
 * order and submitted or not-submitted mode into SQL fragments and an HTML report header held in
 * shared fields. Load fills the combos; View resets that state, rebuilds the fragments, starts a
 * BackgroundWorker and shows a modal progress dialog. The worker reads those fields, queries and
 * filters student document rows, and builds a Crystal report on a new viewer form. The completion
 * handler closes the dialog and then shows the viewer, warns of an error, or warns that nothing
 * matched and disposes the viewer.
 */
using System;
using System.Windows.Forms;
using VELLENO.UserComponents;
using System.Data;

namespace VELLENO.Forms
{
	public class frmrptDocuments : System.Windows.Forms.Form
	{
		#region " Windows Form Designer generated code "

		public frmrptDocuments()
		{
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}

		//Form overrides dispose to clean up the component list.
		protected override void Dispose( bool disposing )
		{
			// Only the Dispose call path releases the designer container; the finalizer path skips
			// it.
			if( disposing && components != null )
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		// NOTE: The following procedure is required by the Windows Form Designer
		// It can be modified using the Windows Form Designer.  
		// Do not modify it using the code editor.
		private System.Windows.Forms.Panel pnlMain;
		private System.Windows.Forms.GroupBox gbDocumentType;
		private VELLENO.UserComponents.ClsComboBox cboStudentName;
		private VELLENO.UserComponents.ClsComboBox cboBatch;
		private VELLENO.UserComponents.ClsComboBox cboDocumentType;
		private System.Windows.Forms.RadioButton rdbDes;
		private System.Windows.Forms.Panel pnlDate;
		private System.Windows.Forms.DateTimePicker dtpToDt;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.DateTimePicker dtpFromDt;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.RadioButton rdbAsc;
		public System.Windows.Forms.CheckBox chkSubmissionDate;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label6;
		private VELLENO.UserComponents.ClsComboBox cboSortBy;
		private VELLENO.UserComponents.ComButton btnClose;
		private VELLENO.UserComponents.ComButton btnView;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.RadioButton rdbNotSubmit;
        private System.Windows.Forms.RadioButton rdbSubmitted;

		private System.ComponentModel.Container components = null;

        private VELLENO.Class.Validation val = new VELLENO.Class.Validation();
		private VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
		private ObjectClass obj = new ObjectClass();
		private DataSet ds = new DataSet();
        /// <summary>
        /// Holds the Configuration table and the result table handed to the report; View clears it
        /// so tables from an earlier run do not pile up.
        /// </summary>
        DataSet repds = new DataSet();
        private bool paymentfound = false;
        string strStatus = "";
        private System.ComponentModel.BackgroundWorker worker;
        /// <summary>
        /// Written by the worker and read by the completion handler to choose between showing the
        /// viewer and disposing it.
        /// </summary>
        bool noStudent = false;
        /// <summary>
        /// Passed to the report as the reportHeader and groupName parameters.
        /// </summary>
        string sReportHeader = "", sGroupName = "";
    private void InitializeComponent()
    {
            this.components = new System.ComponentModel.Container();
            this.pnlMain = new System.Windows.Forms.Panel();
            this.gbDocumentType = new System.Windows.Forms.GroupBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.rdbNotSubmit = new System.Windows.Forms.RadioButton();
            this.rdbSubmitted = new System.Windows.Forms.RadioButton();
            this.label4 = new System.Windows.Forms.Label();
            this.rdbDes = new System.Windows.Forms.RadioButton();
            this.pnlDate = new System.Windows.Forms.Panel();
            this.dtpToDt = new System.Windows.Forms.DateTimePicker();
            this.label7 = new System.Windows.Forms.Label();
            this.dtpFromDt = new System.Windows.Forms.DateTimePicker();
            this.label9 = new System.Windows.Forms.Label();
            this.rdbAsc = new System.Windows.Forms.RadioButton();
            this.chkSubmissionDate = new System.Windows.Forms.CheckBox();
            this.label3 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnView = new VELLENO.UserComponents.ComButton(this.components);
            this.cboSortBy = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cboStudentName = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cboBatch = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cboDocumentType = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.pnlMain.SuspendLayout();
            this.gbDocumentType.SuspendLayout();
            this.panel1.SuspendLayout();
            this.pnlDate.SuspendLayout();
            this.SuspendLayout();
            // 
            // pnlMain
            // 
            this.pnlMain.Controls.Add(this.gbDocumentType);
            this.pnlMain.Location = new System.Drawing.Point(15, 12);
            this.pnlMain.Name = "pnlMain";
            this.pnlMain.Size = new System.Drawing.Size(599, 514);
            this.pnlMain.TabIndex = 0;
            // 
            // gbDocumentType
            // 
            this.gbDocumentType.Controls.Add(this.panel1);
            this.gbDocumentType.Controls.Add(this.label4);
            this.gbDocumentType.Controls.Add(this.btnClose);
            this.gbDocumentType.Controls.Add(this.btnView);
            this.gbDocumentType.Controls.Add(this.cboSortBy);
            this.gbDocumentType.Controls.Add(this.cboStudentName);
            this.gbDocumentType.Controls.Add(this.cboBatch);
            this.gbDocumentType.Controls.Add(this.cboDocumentType);
            this.gbDocumentType.Controls.Add(this.rdbDes);
            this.gbDocumentType.Controls.Add(this.pnlDate);
            this.gbDocumentType.Controls.Add(this.rdbAsc);
            this.gbDocumentType.Controls.Add(this.chkSubmissionDate);
            this.gbDocumentType.Controls.Add(this.label3);
            this.gbDocumentType.Controls.Add(this.label8);
            this.gbDocumentType.Controls.Add(this.label1);
            this.gbDocumentType.Controls.Add(this.label2);
            this.gbDocumentType.Controls.Add(this.label6);
            this.gbDocumentType.Location = new System.Drawing.Point(32, 39);
            this.gbDocumentType.Name = "gbDocumentType";
            this.gbDocumentType.Size = new System.Drawing.Size(478, 230);
            this.gbDocumentType.TabIndex = 3;
            this.gbDocumentType.TabStop = false;
            this.gbDocumentType.Text = "Document";
            // 
            // panel1
            // 
            this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.panel1.Controls.Add(this.rdbNotSubmit);
            this.panel1.Controls.Add(this.rdbSubmitted);
            this.panel1.Location = new System.Drawing.Point(23, 94);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(178, 54);
            this.panel1.TabIndex = 97;
            // 
            // rdbNotSubmit
            // 
            this.rdbNotSubmit.AutoSize = true;
            this.rdbNotSubmit.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbNotSubmit.Location = new System.Drawing.Point(5, 28);
            this.rdbNotSubmit.Name = "rdbNotSubmit";
            this.rdbNotSubmit.Size = new System.Drawing.Size(172, 20);
            this.rdbNotSubmit.TabIndex = 98;
            this.rdbNotSubmit.Text = "Document Not Submitted";
            this.rdbNotSubmit.UseVisualStyleBackColor = true;
            // 
            // rdbSubmitted
            // 
            this.rdbSubmitted.AutoSize = true;
            this.rdbSubmitted.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.rdbSubmitted.Checked = true;
            this.rdbSubmitted.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbSubmitted.Location = new System.Drawing.Point(5, 5);
            this.rdbSubmitted.Name = "rdbSubmitted";
            this.rdbSubmitted.Size = new System.Drawing.Size(148, 20);
            this.rdbSubmitted.TabIndex = 97;
            this.rdbSubmitted.TabStop = true;
            this.rdbSubmitted.Text = "Document Submitted";
            this.rdbSubmitted.UseVisualStyleBackColor = true;
            // 
            // label4
            // 
            this.label4.Location = new System.Drawing.Point(202, 100);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(248, 27);
            this.label4.TabIndex = 94;
            this.label4.Text = "(Please Select Document Type To See Not Submit Student List.)";
            this.label4.Visible = false;
            // 
            // rdbDes
            // 
            this.rdbDes.AutoSize = true;
            this.rdbDes.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbDes.Location = new System.Drawing.Point(312, 159);
            this.rdbDes.Name = "rdbDes";
            this.rdbDes.Size = new System.Drawing.Size(135, 20);
            this.rdbDes.TabIndex = 80;
            this.rdbDes.Text = "Descending (Z→A)";
            this.rdbDes.UseVisualStyleBackColor = true;
            // 
            // pnlDate
            // 
            this.pnlDate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlDate.Controls.Add(this.dtpToDt);
            this.pnlDate.Controls.Add(this.label7);
            this.pnlDate.Controls.Add(this.dtpFromDt);
            this.pnlDate.Controls.Add(this.label9);
            this.pnlDate.Enabled = false;
            this.pnlDate.Location = new System.Drawing.Point(130, 62);
            this.pnlDate.Name = "pnlDate";
            this.pnlDate.Size = new System.Drawing.Size(321, 21);
            this.pnlDate.TabIndex = 82;
            // 
            // dtpToDt
            // 
            this.dtpToDt.CustomFormat = "dd/MM/yyyy";
            this.dtpToDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpToDt.Location = new System.Drawing.Point(192, 1);
            this.dtpToDt.Name = "dtpToDt";
            this.dtpToDt.Size = new System.Drawing.Size(124, 20);
            this.dtpToDt.TabIndex = 3;
            // 
            // label7
            // 
            this.label7.Location = new System.Drawing.Point(165, 4);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(28, 12);
            this.label7.TabIndex = 2;
            this.label7.Text = "To :";
            // 
            // dtpFromDt
            // 
            this.dtpFromDt.CustomFormat = "dd/MM/yyyy";
            this.dtpFromDt.Format = System.Windows.Forms.DateTimePickerFormat.Custom;
            this.dtpFromDt.Location = new System.Drawing.Point(40, 1);
            this.dtpFromDt.Name = "dtpFromDt";
            this.dtpFromDt.Size = new System.Drawing.Size(124, 20);
            this.dtpFromDt.TabIndex = 1;
            // 
            // label9
            // 
            this.label9.Location = new System.Drawing.Point(3, 4);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(37, 13);
            this.label9.TabIndex = 0;
            this.label9.Text = "From :";
            // 
            // rdbAsc
            // 
            this.rdbAsc.AutoSize = true;
            this.rdbAsc.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.rdbAsc.Checked = true;
            this.rdbAsc.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.rdbAsc.Location = new System.Drawing.Point(208, 159);
            this.rdbAsc.Name = "rdbAsc";
            this.rdbAsc.Size = new System.Drawing.Size(124, 20);
            this.rdbAsc.TabIndex = 79;
            this.rdbAsc.TabStop = true;
            this.rdbAsc.Text = "Ascending(A→Z)";
            this.rdbAsc.UseVisualStyleBackColor = true;
            // 
            // chkSubmissionDate
            // 
            this.chkSubmissionDate.AutoSize = true;
            this.chkSubmissionDate.Location = new System.Drawing.Point(25, 65);
            this.chkSubmissionDate.Name = "chkSubmissionDate";
            this.chkSubmissionDate.Size = new System.Drawing.Size(111, 17);
            this.chkSubmissionDate.TabIndex = 81;
            this.chkSubmissionDate.Text = "Submission Date :";
            this.chkSubmissionDate.UseVisualStyleBackColor = true;
            this.chkSubmissionDate.CheckedChanged += new System.EventHandler(this.chkSubmissionDate_CheckedChanged);
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(25, 162);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(47, 13);
            this.label3.TabIndex = 78;
            this.label3.Text = "Sort By :";
            // 
            // label8
            // 
            this.label8.Location = new System.Drawing.Point(266, 15);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(85, 13);
            this.label8.TabIndex = 75;
            this.label8.Text = "Student Name :";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.ForeColor = System.Drawing.Color.Red;
            this.label1.Location = new System.Drawing.Point(305, 15);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(0, 13);
            this.label1.TabIndex = 74;
            this.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // label2
            // 
            this.label2.Location = new System.Drawing.Point(145, 15);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(50, 13);
            this.label2.TabIndex = 72;
            this.label2.Text = "Batch :";
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(25, 15);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(95, 13);
            this.label6.TabIndex = 55;
            this.label6.Text = "Document Type :";
            // 
            // btnClose
            // 
            this.btnClose.BackColor = System.Drawing.Color.Transparent;
            this.btnClose.Location = new System.Drawing.Point(252, 196);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 91;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = false;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnView
            // 
            this.btnView.BackColor = System.Drawing.Color.Transparent;
            this.btnView.Location = new System.Drawing.Point(152, 196);
            this.btnView.Name = "btnView";
            this.btnView.Size = new System.Drawing.Size(75, 23);
            this.btnView.TabIndex = 90;
            this.btnView.Text = "View";
            this.btnView.UseVisualStyleBackColor = false;
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            // 
            // cboSortBy
            // 
            this.cboSortBy.FormattingEnabled = true;
            this.cboSortBy.Items.AddRange(new object[] {
            "StudentName",
            "Document_Type"});
            this.cboSortBy.Location = new System.Drawing.Point(78, 159);
            this.cboSortBy.Name = "cboSortBy";
            this.cboSortBy.Size = new System.Drawing.Size(124, 21);
            this.cboSortBy.TabIndex = 89;
            // 
            // cboStudentName
            // 
            this.cboStudentName.FormattingEnabled = true;
            this.cboStudentName.Location = new System.Drawing.Point(264, 31);
            this.cboStudentName.Name = "cboStudentName";
            this.cboStudentName.Size = new System.Drawing.Size(188, 21);
            this.cboStudentName.TabIndex = 88;
            // 
            // cboBatch
            // 
            this.cboBatch.FormattingEnabled = true;
            this.cboBatch.Location = new System.Drawing.Point(148, 31);
            this.cboBatch.Name = "cboBatch";
            this.cboBatch.Size = new System.Drawing.Size(95, 21);
            this.cboBatch.TabIndex = 87;
            this.cboBatch.SelectedIndexChanged += new System.EventHandler(this.cboBatch_SelectedIndexChanged);
            // 
            // cboDocumentType
            // 
            this.cboDocumentType.FormattingEnabled = true;
            this.cboDocumentType.Location = new System.Drawing.Point(25, 31);
            this.cboDocumentType.Name = "cboDocumentType";
            this.cboDocumentType.Size = new System.Drawing.Size(95, 21);
            this.cboDocumentType.TabIndex = 86;
            // 
            // frmrptDocuments
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.pnlMain);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "frmrptDocuments";
            this.Text = "frmrptDocuments";
            this.Load += new System.EventHandler(this.frmrptDocuments_Load);
            this.Resize += new System.EventHandler(this.frmrptDocuments_Resize);
            this.pnlMain.ResumeLayout(false);
            this.gbDocumentType.ResumeLayout(false);
            this.gbDocumentType.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.pnlDate.ResumeLayout(false);
            this.ResumeLayout(false);

    }
		#endregion

		#region " User Code "

        private void frmrptDocuments_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void getBatchName()
        {
            // The student list depends on the batch selection, so it is reloaded after the batch
            // list is filled.
            GetData.Fillcombo_Distinct(cboBatch, "SELECT nBatchId,BatchName FROM Batch ORDER BY BatchName ", "BatchName", "nBatchId", true);
            getStudentName();
        }

        private void getStudentName()
        {
            string bat = "";
            // Index 0 is treated as no batch chosen. For a batch id of 7 this appends " AND
            // sb.nStatus=0 AND sb.nBatchId=7", limiting students to current members of that batch.
            if (cboBatch.SelectedIndex > 0)
                bat=" AND sb.nStatus=0 AND sb.nBatchId="+Convert.ToInt32(cboBatch.SelectedValue);
            // The LEFT JOIN keeps students with no batch row when no batch is chosen, and GROUP BY
            // folds students with several batch rows into one entry. Names are joined with the &
            // operator of the Access-style SQL used throughout.
            string sSql="SELECT sr.StudId, (sr.FName & ' ' & sr.MName & ' ' & sr.LName) AS StudentName FROM StudentReg AS sr LEFT JOIN StudentBatch sb ON sr.StudID = sb.nStudentID  WHERE sr.Reg=1 "+bat+" GROUP BY sr.StudId,sr.FName,sr.MName,sr.LName ORDER BY sr.FName,sr.MName,sr.LName";
            GetData.Fillcombo_Distinct(cboStudentName, sSql, "StudentName", "StudId", true);
        }
        /// <summary>
        /// Set only when a document type is chosen; the worker uses it to drop its Attach_Id row
        /// filter in not-submitted mode.
        /// </summary>
        int iDocument_Id = 0;
			private void btnView_Click(object sender, System.EventArgs e)
			{
                repds.Tables.Clear();
                string str = "";
                sCond = "";
                sDocCon = "";
                sOrderView = "";
                // A new progress dialog and a new viewer form are created on every click; the
                // viewer joins this form's MDI parent.
                process = new processing();
                iDocument_Id = 0;
                obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;

                if (rdbNotSubmit.Checked)
                {
                    sReportHeader = "<Center><h3>Documents Not Submitted</h3></Center><br>";
                }
                else
                {
                    sReportHeader = "<Center><h3>Documents Submitted</h3></Center><br>";
                }                
                
                if (cboStudentName.SelectedIndex>0)
                {
                    sCond += " AND sr.StudId="+Convert.ToInt32(cboStudentName.SelectedValue);
                    sReportHeader += "<b>Student Name :</b>  " + cboStudentName.Text + "<br>";
                }                
                
                if (cboBatch.SelectedIndex>0)
                    sCond+=" AND sb.nBatchId="+Convert.ToInt32(cboBatch.SelectedValue);
                if (cboDocumentType.SelectedIndex>0)
                {
                    // Not-submitted mode excludes any student with an attachment of this type.
                    // Submitted mode requires the joined attachment to be of this type, so
                    // document type 3 gives " AND ad.Doc_Id=3".
                    if (rdbNotSubmit.Checked)
                        sCond += " AND sr.StudId NOT IN (SELECT StudId FROM Attached_Documents " +
                                    " WHERE Doc_Id=" + Convert.ToInt32(cboDocumentType.SelectedValue) + ")";
                    else
                        sCond += " AND ad.Doc_Id=" + Convert.ToInt32(cboDocumentType.SelectedValue);
                    iDocument_Id = Convert.ToInt16(cboDocumentType.SelectedValue);
                }
                if (cboBatch.SelectedIndex > 0)
                    sReportHeader += "<b>Batch :</b>  " + cboBatch.Text + "<br>";
                if (cboDocumentType.SelectedIndex > 0)
                    sReportHeader += "<b>Document Type :</b>  " + cboDocumentType.Text + "<br>";

                if(chkSubmissionDate.Checked)
                {
                    // Returns before the worker starts, so the progress dialog is never shown for
                    // a reversed range.
                    if (dtpFromDt.Value.Date > dtpToDt.Value.Date)
                    {
                        Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                        return;
                    }
                    // Not-submitted rows have no submission date, so the range is applied to the
                    // join date instead.
                    if (rdbNotSubmit.Checked)
                        sCond +=" AND sr.JoinDate ";
                    else
                        sCond += " AND  ad.SubmissionDate ";

                    // The # delimiters mark date literals, and the dates are written month-first
                    // by get_set_Date_MMddyyyy.
                    sCond += "BETWEEN #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtpFromDt.Value.Date) + "# AND #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtpToDt.Value.Date) + "# ";

                    sReportHeader += "<P align=right>" +
                                    "<b>From  :</b>  "+dtpFromDt.Value.ToString("dd-MMM-yyyy")+"    " +
                                    "<b> To  :</b>  "+dtpToDt.Value.ToString("dd-MMM-yyyy")+"</p>";
                }
                sGroupName = cboSortBy.Text.Trim();                
                // An empty suffix leaves the SQL and DataView sorts at their ascending default.
                if (rdbDes.Checked)
                    str = "DESC";
                else
                    str = "";
                // sOrderView sorts the in-memory view by result column names, while sOrderBy
                // orders the SQL by table columns. For Document_Type with descending chosen,
                // sOrderView becomes "Doc_Type DESC, StudentName DESC".
                if (sGroupName == "Document_Type")
                {
                    sOrderView = "Doc_Type " + str + ", StudentName " + str + "";
                    sOrderBy = " ORDER BY dt.Doc_Type " + str +
                            ",sr.FName " + str + ",sr.MName " + str + ",sr.LName " + str + "";
                }
                else if (sGroupName == "Batch")
                {
                    sOrderView = "Batch " + str + ", StudentName " + str + "";
                    sOrderBy = " ORDER BY b.BatchName " + str +
                            ",sr.FName " + str + ",sr.MName " + str + ",sr.LName " + str + "";
                }
                else 
                {
                    sOrderView = "StudentName " + str + ", Doc_Type " + str + "";
                    sOrderBy = " ORDER BY sr.FName " + str +
                            ",sr.MName " + str + ",sr.LName " + str +
                            ",dt.Doc_Type " + str + "";
                }
                 // ShowDialog blocks this handler until the completion handler closes the dialog.
                 worker = new System.ComponentModel.BackgroundWorker();
                    worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new
                     System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    worker.RunWorkerAsync();
                    process.ShowDialog();
			}
        processing process;
    /// <summary>
    /// sDocCon is reset to empty on each View and is spliced into the ON clause of the attachment
    /// join.
    /// </summary>
    string sSQL="",sOrderBy="",sCond="",sDocCon = "",sOrderView="";
     private void worker_DoWork(object sender,
        System.ComponentModel.DoWorkEventArgs e)
    {
            // The Configuration table is copied into repds and is also given to the report's
            // Configuration table directly.
            DataSet config = new DataSet();
            config = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(config.Tables[0].Copy());
    // LEFT JOINs keep every registered student even without documents or batch. IIf turns a
    // missing attachment or document id into 0 and a missing submission date into the join date,
    // so Attach_Id=0 marks a student with no attachment.
    sSQL = 
      "SELECT sr.StudID, (sr.FName & ' ' & sr.MName & ' ' & sr.LName) AS StudentName, sr.RegistrationNumber AS RegNo, " +
      "IIf(IsNull(ad.Attach_Id),0,ad.Attach_Id) AS Attach_Id, IIf(IsNull(ad.Doc_Id),0,ad.Doc_Id) AS Doc_Id, " +
      "IIF(ISNULL(ad.SubmissionDate),sr.JoinDate,ad.SubmissionDate) AS SubmissionDate, dt.Doc_Type, sb.nBatchID, b.BatchName AS Batch " +
      "FROM (((StudentReg AS sr " +
      "LEFT JOIN Attached_Documents AS ad ON (sr.StudID = ad.StudId " + sDocCon + ")) " +
      "LEFT JOIN Document_Type AS dt ON ad.Doc_Id =dt.Doc_Id) " +
      "LEFT JOIN StudentBatch AS sb ON (sr.StudID = sb.nStudentID AND sb.nStatus=0)) " +
      "LEFT JOIN Batch b ON sb.nBatchID = b.nBatchID " +
      "WHERE sr.Reg=1 ";

     DataSet dsRep = new DataSet();
     DataSet dsNonForms = new DataSet();
            dsRep = GetData.getInfo(sSQL + sCond + sOrderBy, "Attached_Documents");
            // The same query limited to StudId=0 supplies a table with the result's column schema,
            // and the rows kept by the filter below are imported into it.
            dsNonForms = GetData.getInfo(sSQL + " AND sr.StudId=0 ", "Attached_Documents");
            string str = "";
            // Not-submitted keeps rows without an attachment and submitted keeps rows with one.
            if (rdbNotSubmit.Checked)
                str = "Attach_Id=0 ";
            else
                str = "Attach_Id>0";
            // With a document type chosen, the NOT IN condition has already excluded submitters
            // and a student may hold other document types, so the filter is cleared and Select
            // returns every row.
            if (iDocument_Id > 0 & rdbNotSubmit.Checked)
                str = "";
            DataRow[] dr = dsRep.Tables[0].Select(str);
            foreach (DataRow r in dr)
            {
                dsNonForms.Tables[0].ImportRow(r);
            }
            DataView dv = new DataView(dsNonForms.Tables[0]);
            DataTable dt = null;
            // ToTable with distinct true gives one row per student in not-submitted mode. In
            // submitted mode it gives one row per distinct student, document, date and attachment,
            // in sOrderView order.
            if (rdbNotSubmit.Checked)
            {
                dt = dv.ToTable(true, "StudId", "StudentName", "RegNo");
            }
            else {
                dv.Sort = sOrderView;
                dt = dv.ToTable(true, "StudId", "StudentName", "RegNo","Doc_Type","SubmissionDate","Attach_Id");
            }            
            // The empty check is made on the distinct table that goes to the report.
            if(dt.Rows.Count>0)            
            {
                noStudent = false;
            }
            else noStudent = true;
            
	        repds.Tables.Add(dt.Copy());
            // Parameter names and values are matched by array position.
            obj.studReceipt.paramNames = new object[2];
            obj.studReceipt.paramValues = new object[2];
            obj.studReceipt.paramNames[0] = "reportHeader";
            obj.studReceipt.paramNames[1] = "groupName";
            obj.studReceipt.paramValues[0] = sReportHeader;
            obj.studReceipt.paramValues[1] = sGroupName;
            CrystalDecisions.CrystalReports.Engine.ReportDocument rpt=null;
            // The report class follows the mode radio; the logo feeds its Images table, repds
            // supplies the data, and Configuration is then set explicitly.
            if(rdbNotSubmit.Checked)
            rpt = new VELLENO.Reports.RptReports.rptDocumentNotSubmitted();
            else
            rpt = new VELLENO.Reports.RptReports.rptDocumentSubmitted();

            rpt.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            rpt.Database.Tables["Configuration"].SetDataSource(config);
            obj.studReceipt.crystalReport = rpt;            
    }
     void worker_RunWorkerCompleted(object sender,
            System.ComponentModel.RunWorkerCompletedEventArgs e)
     {
         // The dialog is closed first so the blocked ShowDialog in the View handler returns.
         process.Close();
         if (e.Error != null)
         {
             Class.getSettings.Message_Warning(e.Error.Message);
         }
         else if (noStudent)
         {
             Class.getSettings.Message_Warning("There are no students found matching the specified criteria.");             
             // With no rows the unused viewer created by View is disposed instead of shown.
             obj.studReceipt.Dispose();
         }
         else obj.studReceipt.Show();
     }
       
		private void btnClose_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		private void frmrptDocuments_Load(object sender, System.EventArgs e)
		{
            // Replaces the designer's fixed date format with the configured one. The To date
            // cannot be later than today.
            dtpFromDt.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
            dtpFromDt.Format = DateTimePickerFormat.Custom;
            dtpToDt.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
            dtpToDt.Format = DateTimePickerFormat.Custom;
            dtpToDt.MaxDate = DateTime.Now.Date;
            // Defaults sorting to the first item, StudentName. Only document types with Status=0
            // are offered.
            cboSortBy.SelectedIndex = 0;
            sSQL = "SELECT Doc_Id,Doc_Type FROM Document_Type WHERE Status=0 ORDER BY Doc_Type";
            GetData.Fillcombo_Distinct(cboDocumentType, sSQL, "Doc_Type", "Doc_Id", true);
            getBatchName();
            rdbSubmitted.Checked = true;
		}

        private void cboBatch_SelectedIndexChanged(object sender, EventArgs e)
        {
            getStudentName();
        }

        private void chkSubmissionDate_CheckedChanged(object sender, EventArgs e)
        {
            // The panel is enabled only while the box is checked. View reads the same box to
            // decide whether to add the date filter.
            if (chkSubmissionDate.Checked)
                pnlDate.Enabled = true;
            else
                pnlDate.Enabled = false;
        }
		#endregion
	}
}
