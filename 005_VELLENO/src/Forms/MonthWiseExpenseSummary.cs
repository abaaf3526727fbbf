/*
 * Lets the user pick a start and end month and shows a report of expenses in that range. The two
 * date pickers are held at day 1, so they stand for whole months. View widens the range to the
 * first day of the start month through the last day of the end month. A BackgroundWorker then
 * loads settings and expense rows into a DataSet and binds them to the report while a modal
 * progress dialog is shown. The completion handler closes that dialog and either shows the report
 * form or disposes it.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;
using System.Data.SqlClient;

namespace VELLENO.Forms
{
    public class MonthWiseExpenseSummary : System.Windows.Forms.Form
    {
        public MonthWiseExpenseSummary()
        {
            InitializeComponent();
        }
        #region [Variable Declaration]
        private string catName = "";
        private int expenseTypeID = 0;
        /// <summary>
        /// Set by worker_DoWork and read by worker_RunWorkerCompleted to choose between showing the
        /// report and warning that nothing was found.
        /// </summary>
        private bool Expensefound = false;
        VELLENO.Class.Validation val = new VELLENO.Class.Validation();
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        #endregion

        #region [Fileds]
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.DateTimePicker dtFrom;
        private System.Windows.Forms.Label label38;
        private System.Windows.Forms.DateTimePicker dtTo;
        private System.Windows.Forms.Label label39;
        private VELLENO.UserComponents.ComButton cmdShow;

        private System.Windows.Forms.GroupBox groupBox1;

        private VELLENO.UserComponents.ComButton btnCancel;


        DateTime fromdate;
        DateTime todate;
        private BackgroundWorker worker;
        /// <summary>
        /// Built anew on each run, holding the Configuration table and, when any rows match, the
        /// Expenses table; it is the report's data source.
        /// </summary>
        private DataSet repds;
        /// <summary>
        /// Modal dialog opened by cmdShow_Click and closed first thing in
        /// worker_RunWorkerCompleted.
        /// </summary>
        private processing process;

        #endregion
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region [Component Designer generated code]

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.dtFrom = new System.Windows.Forms.DateTimePicker();
            this.label38 = new System.Windows.Forms.Label();
            this.dtTo = new System.Windows.Forms.DateTimePicker();
            this.label39 = new System.Windows.Forms.Label();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.cmdShow = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);

            this.groupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // dtFrom
            // 
            this.dtFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtFrom.Location = new System.Drawing.Point(124, 33);
            this.dtFrom.Name = "dtFrom";
            this.dtFrom.Size = new System.Drawing.Size(110, 20);
            this.dtFrom.TabIndex = 43;
            this.dtFrom.ValueChanged += new System.EventHandler(this.dtFrom_ValueChanged);
            // 
            // label38
            // 
            this.label38.Location = new System.Drawing.Point(52, 68);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(59, 13);
            this.label38.TabIndex = 46;
            this.label38.Text = "To Month :";
            // 
            // dtTo
            // 
            this.dtTo.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtTo.Location = new System.Drawing.Point(124, 64);
            this.dtTo.Name = "dtTo";
            this.dtTo.Size = new System.Drawing.Size(110, 20);
            this.dtTo.TabIndex = 44;
            this.dtTo.ValueChanged += new EventHandler(dtTo_ValueChanged);
            // 
            // label39
            // 
            this.label39.Location = new System.Drawing.Point(52, 37);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(69, 13);
            this.label39.TabIndex = 45;
            this.label39.Text = "From Month :";
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.cmdShow);
            this.groupBox1.Controls.Add(this.label39);

            this.groupBox1.Controls.Add(this.btnCancel);
            this.groupBox1.Controls.Add(this.dtTo);
            this.groupBox1.Controls.Add(this.dtFrom);
            this.groupBox1.Controls.Add(this.label38);
            this.groupBox1.Location = new System.Drawing.Point(12, 24);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(347, 155);
            this.groupBox1.TabIndex = 49;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Month wise expense summary report";
            // 
            // cmdShow
            // 
            this.cmdShow.Location = new System.Drawing.Point(93, 106);
            this.cmdShow.Name = "cmdShow";
            this.cmdShow.Size = new System.Drawing.Size(63, 23);
            this.cmdShow.TabIndex = 47;
            this.cmdShow.Text = "View";
            this.cmdShow.UseVisualStyleBackColor = true;
            this.cmdShow.Click += new System.EventHandler(this.cmdShow_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(177, 106);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(57, 23);
            this.btnCancel.TabIndex = 48;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // MonthWiseExpenseSummary
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "MonthWiseExpenseSummary";
            this.Text = "MonthWiseExpenseSummary";
            this.Load += new System.EventHandler(this.MonthWiseExpenseSummary_Load);
            this.Resize += new System.EventHandler(this.MonthWiseExpenseSummary_Resize);
            this.groupBox1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion

        private void MonthWiseExpenseSummary_Load(object sender, EventArgs e)
        {
            // Custom "MMM/yyyy" display hides the day, which is pinned to 1 below and by the
            // ValueChanged handlers.
            dtFrom.Format = DateTimePickerFormat.Custom;
            dtTo.Format = DateTimePickerFormat.Custom;
            dtFrom.CustomFormat = "MMM/yyyy";
            dtTo.CustomFormat = "MMM/yyyy";
            dtFrom.Value = new DateTime(dtFrom.Value.Year, dtFrom.Value.Month, 1);
            dtTo.Value = new DateTime(dtTo.Value.Year, dtTo.Value.Month, 1);
        }

        private void cmdShow_Click(object sender, EventArgs e)
        {
            process = new Forms.processing();
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;


            // The range spans whole months: for a To month of April, DaysInMonth gives 30, so
            // todate is the 30th.
            fromdate = new DateTime(dtFrom.Value.Year, dtFrom.Value.Month, 1);
            todate = new DateTime(dtTo.Value.Year, dtTo.Value.Month, DateTime.DaysInMonth(dtTo.Value.Year, dtTo.Value.Month));

            // Both picker values sit on day 1, so this compares months; an equal From and To month
            // passes.
            if (dtFrom.Value.Date > dtTo.Value.Date)
            {
                VELLENO.Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
            }
            else
            {
                worker = new BackgroundWorker();
                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                // ShowDialog blocks here until the completion handler closes the dialog, keeping
                // the form from being used during the load.
                worker.RunWorkerAsync();
                process.ShowDialog();
            }
        }

        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            repds = new DataSet();
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            // Each table is copied because a DataTable can belong to only one DataSet, and this
            // one already belongs to ds.
            repds.Tables.Add(ds.Tables[0].Copy());

            // Dates go in as #-delimited literals in month-day-year order, with both ends
            // inclusive.
            ds = GetData.getInfo("select Amount,ExpenseDate from Expenses where ExpenseDate>=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(fromdate.Date) + "# and ExpenseDate<=#" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(todate.Date) + "#", "Expenses");
            if (ds.Tables[0].Rows.Count > 0)
            {
                repds.Tables.Add(ds.Tables[0].Copy());
                Expensefound = true;
                // Parameters pass the day-1 picker values, not the widened fromdate and todate.
                obj.studReceipt.paramNames = new object[2];
                obj.studReceipt.paramValues = new object[2];
                obj.studReceipt.paramNames[0] = "todate";
                obj.studReceipt.paramNames[1] = "FromDate";
                obj.studReceipt.paramValues[0] = dtTo.Value;
                obj.studReceipt.paramValues[1] = dtFrom.Value;


                VELLENO.Reports.RptReports.MonthWiseExpenseSummaryReport crystalrpt = new Reports.RptReports.MonthWiseExpenseSummaryReport();

                // The report's Images table gets its data separately from the DataSet bound on the
                // next line.
                crystalrpt.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());

                crystalrpt.SetDataSource(repds);

                obj.studReceipt.crystalReport = crystalrpt;
            }
            else
            {
                Expensefound = false;

            }

        }

        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {

            process.Close();
            // A worker exception arrives here through e.Error rather than being thrown, so it is
            // shown as a warning.
            if (e.Error != null)
            {
                VELLENO.Class.getSettings.Message_Warning(e.Error.Message);
            }
            else if (Expensefound == false)
            {
                VELLENO.Class.getSettings.Message_Warning("No expenses found within seleceted date range.");
                // The report form was created before the search, so it is disposed when there is
                // nothing to show.
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();

        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void MonthWiseExpenseSummary_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void dtFrom_ValueChanged(object sender, EventArgs e)
        {
            // Moves any day the user picks back to the 1st of that month.
            dtFrom.Value = new DateTime(dtFrom.Value.Year, dtFrom.Value.Month, 1);
        }

        private void dtTo_ValueChanged(object sender, EventArgs e)
        {
            dtTo.Value = new DateTime(dtTo.Value.Year, dtTo.Value.Month, 1);
        }
    }
}
