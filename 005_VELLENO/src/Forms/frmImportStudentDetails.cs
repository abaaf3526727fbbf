/*
 * Lets the user pick a comma-separated file and adds one StudentReg row for each non-blank data
 * line. Browse only fills the read-only path box. Import then checks every header name against the
 * real StudentReg columns before writing anything. For each line it builds matching lists of
 * column names and values, starting with a fresh StudID and Reg 0, and passes them to
 * DataSync.SaveData. The SaveData results are added up for the closing message.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    /// <summary>
    /// Imports enquiries into StudentReg from a sheet saved as comma-separated text: the first
    /// line names the StudentReg columns (FName, LName, Contact, ...), each further line is one
    /// student, who gets the next StudID and Reg = 0.
    /// </summary>
    public partial class frmImportStudentDetails : Form
    {
        clsGetData GetData = new clsGetData();
        clsID maxID = new clsID();
        DataSync dbsync = new DataSync();

        public frmImportStudentDetails()
        {
            InitializeComponent();
        }

        private void btnBrowse_Click(object sender, EventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();
            dlg.Filter = "Comma separated (*.csv)|*.csv|All files|*.*";
            // The dialog opens in the configured import folder only when one is set.
            if (ControlClass.getImportExcelfilePath != "")
                dlg.InitialDirectory = ControlClass.getImportExcelfilePath;
            if (dlg.ShowDialog() == DialogResult.OK)
                txtFile.Text = dlg.FileName;
        }

        private void btnImport_Click(object sender, EventArgs e)
        {
            if (!File.Exists(txtFile.Text))
            {
                getSettings.Message_Warning("Please select the file to import.");
                return;
            }
            // This query is used only for its column list, and the header names are checked
            // against those columns.
            DataSet columns = GetData.getInfo("SELECT * FROM StudentReg WHERE StudID=0", "StudentReg");
            string[] lines = File.ReadAllLines(txtFile.Text);
            // An empty file, or one holding only the header line, stops here.
            if (lines.Length < 2)
            {
                getSettings.Message_Warning("The file holds no students.");
                return;
            }
            // Lines are split at every comma with no quoting, so cell c always pairs with header
            // column c.
            string[] header = lines[0].Split(',');
            // Names are trimmed, so " LName" matches. Any unknown name ends the import before a
            // single row is written.
            foreach (string h in header)
            {
                if (!columns.Tables[0].Columns.Contains(h.Trim()))
                {
                    getSettings.Message_Warning("Unknown column '" + h.Trim() + "' in the first line.");
                    return;
                }
            }
            int imported = 0;
            for (int i = 1; i < lines.Length; i++)
            {
                // Blank lines are skipped and are not counted as imported.
                if (lines[i].Trim() == "")
                    continue;
                string[] cells = lines[i].Split(',');
                List<object> names = new List<object> { "StudID", "Reg" };
                // MaxID is asked again for each row, after the previous row has been saved.
                List<object> values = new List<object> { maxID.MaxID("StudentReg", "StudID"), 0 };
                // Cells past the header's length are ignored. A short line or a blank cell leaves
                // that column out of the insert.
                for (int c = 0; c < header.Length && c < cells.Length; c++)
                {
                    if (cells[c].Trim() == "")
                        continue;
                    names.Add(header[c].Trim());
                    values.Add(cells[c].Trim());
                }
                // The last argument is the index of the last column. For example, three filled
                // cells give five names and pass 4.
                imported += dbsync.SaveData("StudentReg", names.ToArray(), values.ToArray(), names.Count - 1);
            }
            getSettings.Message_Success_Info(imported + " student(s) imported.");
            // Setting DialogResult closes a modally shown form and reports OK to the caller.
            DialogResult = DialogResult.OK;
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private Label label1;
        private TextBox txtFile;
        private ComButton btnBrowse;
        private ComButton btnImport;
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
            this.label1 = new System.Windows.Forms.Label();
            this.txtFile = new System.Windows.Forms.TextBox();
            this.btnBrowse = new VELLENO.UserComponents.ComButton(this.components);
            this.btnImport = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.SuspendLayout();
            this.label1.Location = new System.Drawing.Point(12, 15);
            this.label1.Size = new System.Drawing.Size(60, 13);
            this.label1.Text = "File :";
            this.txtFile.Location = new System.Drawing.Point(75, 12);
            this.txtFile.ReadOnly = true;
            this.txtFile.Size = new System.Drawing.Size(260, 20);
            this.btnBrowse.Location = new System.Drawing.Point(340, 10);
            this.btnBrowse.Size = new System.Drawing.Size(70, 23);
            this.btnBrowse.Text = "Browse";
            this.btnBrowse.Click += new System.EventHandler(this.btnBrowse_Click);
            this.btnImport.Location = new System.Drawing.Point(265, 45);
            this.btnImport.Size = new System.Drawing.Size(70, 23);
            this.btnImport.Text = "Import";
            this.btnImport.Click += new System.EventHandler(this.btnImport_Click);
            this.btnClose.Location = new System.Drawing.Point(340, 45);
            this.btnClose.Size = new System.Drawing.Size(70, 23);
            this.btnClose.Text = "Close";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(425, 82);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.txtFile);
            this.Controls.Add(this.btnBrowse);
            this.Controls.Add(this.btnImport);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "frmImportStudentDetails";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Import Student Details";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
