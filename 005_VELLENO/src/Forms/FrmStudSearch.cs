/*
 * Lets the user pick a student or enquiry from StudentReg by the start of a first name, last name
 * or contact number. A double-click on a result row stores that row's StudID and closes the form
 * with OK, so a caller can read StudID after ShowDialog.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Finds students and enquiries by name or contact number; the chosen row's StudID is left
    /// in StudID when the form closes with OK.
    /// </summary>
    public partial class FrmStudSearch : Form
    {
        /// <summary>
        /// Stays 0 unless a row was double-clicked.
        /// </summary>
        public int StudID = 0;
        clsGetData GetData = new clsGetData();

        public FrmStudSearch()
        {
            InitializeComponent();
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            DataManager.GetConnection();
            OleDbDataAdapter da = new OleDbDataAdapter("SELECT StudID, (FName & ' ' & MName & ' ' & LName) AS Name, RegistrationNumber AS [Reg. No.], Contact, " +
                "IIF(Reg=1,'Registered','Enquiry') AS Status FROM StudentReg WHERE (FName LIKE ? OR LName LIKE ? OR Contact LIKE ?) ORDER BY FName, LName", DataManager.conn);
            // A trailing % makes this a prefix match: "Ra" finds Raj and Ravi, and an empty box
            // becomes "%", which matches any value.
            string like = txtSearch.Text.Trim() + "%";
            // The same value fills all three positional placeholders, one each for first name,
            // last name and contact.
            da.SelectCommand.Parameters.AddWithValue("@p0", like);
            da.SelectCommand.Parameters.AddWithValue("@p1", like);
            da.SelectCommand.Parameters.AddWithValue("@p2", like);
            DataSet ds = new DataSet();
            da.Fill(ds, "StudentReg");
            grdStudents.DataSource = ds.Tables[0];
            // Column 0 is StudID: hidden from view but still read by the double-click handler.
            grdStudents.Columns[0].Visible = false;
        }

        private void grdStudents_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // A negative row index is the header row, which carries no student.
            if (e.RowIndex < 0)
                return;
            StudID = Convert.ToInt32(grdStudents.Rows[e.RowIndex].Cells[0].Value);
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private Label label1;
        private TextBox txtSearch;
        private ComButton btnSearch;
        private ComButton btnClose;
        private ClsGridControl grdStudents;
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
            this.label1 = new System.Windows.Forms.Label();
            this.txtSearch = new System.Windows.Forms.TextBox();
            this.btnSearch = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.grdStudents = new VELLENO.UserComponents.ClsGridControl(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.grdStudents)).BeginInit();
            this.SuspendLayout();
            this.label1.Location = new System.Drawing.Point(12, 15);
            this.label1.Size = new System.Drawing.Size(120, 13);
            this.label1.Text = "Name or Contact No. :";
            this.txtSearch.Location = new System.Drawing.Point(135, 12);
            this.txtSearch.Size = new System.Drawing.Size(180, 20);
            this.btnSearch.Location = new System.Drawing.Point(325, 10);
            this.btnSearch.Size = new System.Drawing.Size(75, 23);
            this.btnSearch.Text = "Search";
            this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
            this.grdStudents.Location = new System.Drawing.Point(12, 42);
            this.grdStudents.Name = "grdStudents";
            this.grdStudents.ReadOnly = true;
            this.grdStudents.Size = new System.Drawing.Size(520, 260);
            this.grdStudents.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.grdStudents_CellDoubleClick);
            this.btnClose.Location = new System.Drawing.Point(457, 310);
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.AcceptButton = this.btnSearch;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(545, 345);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtSearch);
            this.Controls.Add(this.btnSearch);
            this.Controls.Add(this.grdStudents);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FrmStudSearch";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Search Student";
            ((System.ComponentModel.ISupportInitialize)(this.grdStudents)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
