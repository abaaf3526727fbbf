/*
 * Prints the expenses dated between two picked days, either of one expense type or of every type,
 * through a Crystal report shown in the program's receipt viewer. Load sets both pickers to the
 * configured date format and fills the type list. View checks the dates, then puts the
 * configuration row and the matching expenses into one DataSet. It then hands the report, with its
 * From and To parameters, to a new viewer window inside the same MDI parent.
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
    /// The expenses between two dates, of one type or of all, printed through
    /// CategoryWiseExpensesReport.
    /// </summary>
    public partial class ExpenseReports : Form
    {
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();

        public ExpenseReports()
        {
            InitializeComponent();
        }

        private void ExpenseReports_Load(object sender, EventArgs e)
        {
            dtFrom.Format = DateTimePickerFormat.Custom;
            dtTo.Format = DateTimePickerFormat.Custom;
            dtFrom.CustomFormat = getSettings.s_sDateFormat;
            dtTo.CustomFormat = getSettings.s_sDateFormat;
            GetData.Fillcombo(cmbCategory, "ExpenseTypes", "Type", "ID", true, "Type");
        }

        private void btnView_Click(object sender, EventArgs e)
        {
            // Only the date parts are compared, so the same day in both pickers passes, while a
            // later From date stops here before any query runs.
            if (dtFrom.Value.Date > dtTo.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                return;
            }

            DataSet repds = new DataSet();
            repds.Tables.Add(GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration").Tables[0].Copy());
            // OleDb placeholders are positional, so the values array must follow the ? order:
            // From, To, then the type ID. The type ID and its clause are added only when an entry
            // past index 0 is chosen; index 0 leaves every type in.
            DataTable dt = GetData.getInfo("SELECT e.ID, e.ExpenseTypeID, t.Type, e.Amount, e.ExpenseDate, e.UserID, e.Remarks FROM Expenses e INNER JOIN ExpenseTypes t ON t.ID=e.ExpenseTypeID WHERE e.ExpenseDate BETWEEN ? AND ?" + (cmbCategory.SelectedIndex > 0 ? " AND e.ExpenseTypeID=?" : "") + " ORDER BY e.ExpenseDate", "Expenses",
                cmbCategory.SelectedIndex > 0 ? new object[] { dtFrom.Value.Date, dtTo.Value.Date, Convert.ToInt32(cmbCategory.SelectedValue) } : new object[] { dtFrom.Value.Date, dtTo.Value.Date }).Tables[0].Copy();
            // Returning here means an empty period opens no viewer.
            if (dt.Rows.Count == 0)
            {
                getSettings.Message_Warning("No expenses found within the selected dates.");
                return;
            }
            repds.Tables.Add(dt);
            CategoryWiseExpensesReport rpt = new CategoryWiseExpensesReport();
            // The Images table is fed on its own; the DataSet holds only the Configuration and
            // Expenses tables.
            rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rpt.SetDataSource(repds);
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            // Names and values pair by position, so FromDate gets the From picker's day and ToDate
            // gets the To picker's.
            obj.studReceipt.paramNames = new object[] { "FromDate", "ToDate" };
            obj.studReceipt.paramValues = new object[] { dtFrom.Value.Date, dtTo.Value.Date };
            obj.studReceipt.crystalReport = rpt;
            obj.studReceipt.Show();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void ExpenseReports_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private GroupBox gbReport;
        private Label lblFrom;
        private DateTimePicker dtFrom;
        private Label lblTo;
        private DateTimePicker dtTo;
        private Label lblCategory;
        private ClsComboBox cmbCategory;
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
            this.lblCategory = new System.Windows.Forms.Label();
            this.lblCategory.Name = "lblCategory";
            this.lblCategory.Location = new System.Drawing.Point(15, 58);
            this.lblCategory.Size = new System.Drawing.Size(80, 13);
            this.lblCategory.Text = "Expense Type :";
            this.cmbCategory = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.cmbCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cmbCategory.Name = "cmbCategory";
            this.cmbCategory.Location = new System.Drawing.Point(100, 55);
            this.cmbCategory.Size = new System.Drawing.Size(200, 21);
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
            this.gbReport.Controls.AddRange(new System.Windows.Forms.Control[] { this.lblFrom, this.dtFrom, this.lblTo, this.dtTo, this.lblCategory, this.cmbCategory, this.btnView, this.btnClose });
            this.gbReport.Location = new System.Drawing.Point(12, 12);
            this.gbReport.Size = new System.Drawing.Size(630, 165);
            this.gbReport.Text = "Expense Report";
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(660, 195);
            this.Controls.Add(this.gbReport);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "ExpenseReports";
            this.Text = "Expense Report";
            this.Load += new System.EventHandler(this.ExpenseReports_Load);
            this.Resize += new System.EventHandler(this.ExpenseReports_Resize);
            this.gbReport.ResumeLayout(false);
            this.ResumeLayout(false);
        }
    }
}
