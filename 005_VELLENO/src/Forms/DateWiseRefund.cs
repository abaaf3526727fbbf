/*
 * Lists refunds paid to students between two dates in a grid that can be printed. Load formats the
 * date pickers. View queries Refund joined to StudentReg and binds the result to grdReport. Print
 * passes the grid as it stands to cPrintGrid along with the report title.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.RptReports;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// The refunds (Refund) paid back to students between two dates.
    /// </summary>
    public partial class DateWiseRefund : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public DateWiseRefund()
        {
            InitializeComponent();
        }

        private void DateWiseRefund_Load(object sender, EventArgs e)
        {
            dtFrom.Format = DateTimePickerFormat.Custom;
            dtTo.Format = DateTimePickerFormat.Custom;
            dtFrom.CustomFormat = getSettings.s_sDateFormat;
            dtTo.CustomFormat = getSettings.s_sDateFormat;
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            // Compared by day only, so equal dates select one day.
            if (dtFrom.Value.Date > dtTo.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                return;
            }
            // The inner join leaves out refunds whose StudID has no StudentReg row. The two ? take
            // From, then To, both without time of day.
            DataSet ds = GetData.getInfo("SELECT (sr.FName & ' ' & sr.LName) AS [Student Name], sr.RegistrationNumber AS [Reg. No.], r.RefundAmount AS [Refund Amount], r.RefundDate AS [Refund Date] " +
                "FROM Refund r INNER JOIN StudentReg sr ON sr.StudID=r.StudID WHERE r.RefundDate BETWEEN ? AND ? ORDER BY r.RefundDate", "Refund", dtFrom.Value.Date, dtTo.Value.Date);
            // The grid is bound before the empty check, so an empty result also clears rows left
            // from an earlier View.
            grdReport.DataSource = ds.Tables[0];
            if (ds.Tables[0].Rows.Count == 0)
                getSettings.Message_Warning("No refunds found within the selected dates.");
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            // An empty grid means View has not run or found nothing, so printing is refused.
            if (grdReport.Rows.Count == 0)
            {
                getSettings.Message_Warning("Please view the report first.");
                return;
            }
            new cPrintGrid().Print_Click(sender, e, "DateWiseRefund", grdReport, "Date Wise Refund Report");
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void DateWiseRefund_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblFrom;
        private DateTimePicker dtFrom;
        private Label lblTo;
        private DateTimePicker dtTo;
        private ClsGridControl grdReport;
        private ComButton btnPrint;
        private ComButton btnView;
        private ComButton btnClose;
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Layout is suspended while the group box is filled and resumed at the end, so it is
        /// computed once.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gbReport = new System.Windows.Forms.GroupBox();
            this.lblFrom = new System.Windows.Forms.Label();
            this.lblFrom.Name = "lblFrom";
            this.lblFrom.Location = new System.Drawing.Point(15, 28);
            this.lblFrom.Size = new System.Drawing.Size(70, 13);
            this.lblFrom.Text = "From Date :";
            this.dtFrom = new System.Windows.Forms.DateTimePicker();
            this.dtFrom.Name = "dtFrom";
            this.dtFrom.Location = new System.Drawing.Point(90, 25);
            this.dtFrom.Size = new System.Drawing.Size(110, 21);
            this.lblTo = new System.Windows.Forms.Label();
            this.lblTo.Name = "lblTo";
            this.lblTo.Location = new System.Drawing.Point(215, 28);
            this.lblTo.Size = new System.Drawing.Size(60, 13);
            this.lblTo.Text = "To Date :";
            this.dtTo = new System.Windows.Forms.DateTimePicker();
            this.dtTo.Name = "dtTo";
            this.dtTo.Location = new System.Drawing.Point(280, 25);
            this.dtTo.Size = new System.Drawing.Size(110, 21);
            this.grdReport = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.grdReport.Name = "grdReport";
            this.grdReport.Location = new System.Drawing.Point(15, 160);
            this.grdReport.ReadOnly = true;
            this.grdReport.Size = new System.Drawing.Size(600, 300);
            this.btnPrint = new VELLENO.UserComponents.ComButton(this.components);
            this.btnPrint.Location = new System.Drawing.Point(96, 125);
            this.btnPrint.Size = new System.Drawing.Size(75, 23);
            this.btnPrint.Text = "Print";
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            this.btnView = new VELLENO.UserComponents.ComButton(this.components);
            this.btnView.Location = new System.Drawing.Point(15, 125);
            this.btnView.Size = new System.Drawing.Size(75, 23);
            this.btnView.Text = "View";
            this.btnView.Click += new System.EventHandler(this.btnView_Click);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose.Location = new System.Drawing.Point(177, 125);
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.gbReport.SuspendLayout();
            this.SuspendLayout();
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblFrom, this.dtFrom, this.lblTo, this.dtTo, this.grdReport, this.btnPrint, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 470);
            this.gbReport.Text = "Date Wise Refund Report";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 500);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "DateWiseRefund";
            this.Text = "Date Wise Refund Report";
            this.Load += new System.EventHandler(this.DateWiseRefund_Load);
            this.Resize += new System.EventHandler(this.DateWiseRefund_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
