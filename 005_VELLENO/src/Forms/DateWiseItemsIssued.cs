/*
 * Lists the materials issued to students between two dates, for every item or only the chosen one,
 * in a grid that can then be printed. Load formats the date pickers and fills the item list. View
 * runs the query and binds its first table to grdReport. Print sends the grid's current rows
 * through cPrintGrid, so it prints whatever View last showed.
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
    /// The materials issued to students between two dates, of one item or of all.
    /// </summary>
    public partial class DateWiseItemsIssued : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public DateWiseItemsIssued()
        {
            InitializeComponent();
        }

        private void DateWiseItemsIssued_Load(object sender, EventArgs e)
        {
            dtFrom.Format = DateTimePickerFormat.Custom;
            dtTo.Format = DateTimePickerFormat.Custom;
            dtFrom.CustomFormat = getSettings.s_sDateFormat;
            dtTo.CustomFormat = getSettings.s_sDateFormat;
            // The list shows Name and yields the IssueMaterial ID as SelectedValue.
            GetData.Fillcombo(cmbItem, "IssueMaterial", "Name", "ID", true, "Name");
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            // Compared by day only, so equal dates select one day.
            if (dtFrom.Value.Date > dtTo.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                return;
            }
            // The material filter and its value are added under the same condition, so
            // placeholders and values always match in number. Index 0 gives two of each (From,
            // To), and any later index gives three (From, To, MaterialID). The bracketed aliases
            // become the column names of the bound table.
            DataSet ds = GetData.getInfo("SELECT sim.IssueDate AS [Issue Date], im.Name AS Item, (sr.FName & ' ' & sr.LName) AS [Student Name], sim.IssueQuantity AS Quantity, sim.Remarks " +
                "FROM (StudentIssuedMaterials sim INNER JOIN IssueMaterial im ON im.ID=sim.MaterialID) INNER JOIN StudentReg sr ON sr.StudID=sim.StudID WHERE sim.IssueDate BETWEEN ? AND ?" +
                (cmbItem.SelectedIndex > 0 ? " AND sim.MaterialID=?" : "") + " ORDER BY sim.IssueDate", "StudentIssuedMaterials",
                cmbItem.SelectedIndex > 0 ? new object[] { dtFrom.Value.Date, dtTo.Value.Date, Convert.ToInt32(cmbItem.SelectedValue) } : new object[] { dtFrom.Value.Date, dtTo.Value.Date });
            // The grid is bound before the empty check, so an empty result also clears rows left
            // from an earlier View.
            grdReport.DataSource = ds.Tables[0];
            if (ds.Tables[0].Rows.Count == 0)
                getSettings.Message_Warning("No items issued within the selected dates.");
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            // An empty grid means View has not run or found nothing; in either case there is
            // nothing to print.
            if (grdReport.Rows.Count == 0)
            {
                getSettings.Message_Warning("Please view the report first.");
                return;
            }
            // A new cPrintGrid is made for each print and receives the grid, a name and the title.
            new cPrintGrid().Print_Click(sender, e, "DateWiseItemsIssued", grdReport, "Date Wise Items Issued");
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void DateWiseItemsIssued_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblFrom;
        private DateTimePicker dtFrom;
        private Label lblTo;
        private DateTimePicker dtTo;
        private Label lblItem;
        private ClsComboBox cmbItem;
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
            this.lblItem = new System.Windows.Forms.Label();
            this.lblItem.Name = "lblItem";
            this.lblItem.Location = new System.Drawing.Point(15, 58);
            this.lblItem.Size = new System.Drawing.Size(70, 13);
            this.lblItem.Text = "Item :";
            this.cmbItem = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbItem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbItem.Name = "cmbItem";
            this.cmbItem.Location = new System.Drawing.Point(90, 55);
            this.cmbItem.Size = new System.Drawing.Size(200, 21);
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
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblFrom, this.dtFrom, this.lblTo, this.dtTo, this.lblItem, this.cmbItem, this.grdReport, this.btnPrint, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 470);
            this.gbReport.Text = "Date Wise Items Issued";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 500);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "DateWiseItemsIssued";
            this.Text = "Date Wise Items Issued";
            this.Load += new System.EventHandler(this.DateWiseItemsIssued_Load);
            this.Resize += new System.EventHandler(this.DateWiseItemsIssued_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
