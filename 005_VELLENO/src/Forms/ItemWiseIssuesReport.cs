/*
 * Builds a report of a single material's issues to students between two dates and shows it in a
 * receipt form. The View button checks the item and the date range, then queries on a
 * BackgroundWorker while a modal processing dialog blocks the form. The worker fills a DataSet,
 * binds it to the report and records whether any rows were found. The completion handler closes
 * the dialog, then shows the report form or disposes it.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using VELLENO.Reports.ReportsClass;
using VELLENO.Reports.RptReports;

namespace VELLENO.Forms
{
    public partial class ItemWiseIssuesReport : Form
    {
        #region variables

        /// <summary>
        /// Set by worker_DoWork and read by worker_RunWorkerCompleted to pick between showing the
        /// report and showing the warning.
        /// </summary>
        private bool studentfound = false;
        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        ObjectClass obj = new ObjectClass();
        BackgroundWorker worker;
        DataSet repds;
        processing process;
        DataSet ds = new DataSet();
        string id = "0";
        string name="";

        #endregion

        #region Constructor

        public ItemWiseIssuesReport()
        {
            InitializeComponent();
        }
        #endregion

        #region Events
        private void ItemWiseIssuesReport_Load(object sender, EventArgs e)
        {
            dtFrom.Format = DateTimePickerFormat.Custom;
            dtTo.Format = DateTimePickerFormat.Custom;
            dtFrom.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;
            dtTo.CustomFormat = VELLENO.Class.getSettings.s_sDateFormat;

            // Loads IssueMaterial names as display text and IDs as values, sorted by Name.
            GetData.Fillcombo(cmbItems, "IssueMaterial", "Name", "ID",true,"Name");
        }
        private void cmdShow_Click(object sender, EventArgs e)
        {
            // Index 0 is not accepted as an item choice, so the list must hold at least one entry
            // after it.
            if (cmbItems.SelectedIndex > 0)
            {
                id = Convert.ToInt64(cmbItems.SelectedValue).ToString();
                name = cmbItems.Text;

                process = new processing();
                obj.studReceipt = new frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;
                if (dtFrom.Value.Date > dtTo.Value.Date)
                {
                    getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                }
                else
                {
                    worker = new BackgroundWorker();
                    worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    // The worker is started before the modal ShowDialog. The completion handler
                    // runs on the UI thread and closes that dialog, which returns control to this
                    // form.
                    worker.RunWorkerAsync();
                    process.ShowDialog();
                }

            }
            else
            {
                getSettings.Message_Warning("Please select Item.");
                cmbItems.Focus();
            }
           
        }

        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            // The list starts with "0" and every ID adds a leading comma, e.g. IDs 7 and 9 give
            // "0,7,9", which goes into the IN clause as is.
            string StudentName = "0";
            repds = new DataSet();
            // repds takes its tables in a fixed order: Configuration, StudentIssuedMaterials,
            // StudentReg, then Users.
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");

            repds.Tables.Add(ds.Tables[0].Copy());
            // Dates are sent as MMddyyyy text inside # marks, and both end dates are included by
            // BETWEEN.
            ds = this.GetData.getInfo("select * from StudentIssuedMaterials where IssueDate between #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFrom.Value.Date) + "# and #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtTo.Value.Date) + "# and MaterialID = " + id + "", "StudentIssuedMaterials");
            if (ds.Tables[0].Rows.Count > 0)
            {
                repds.Tables.Add(ds.Tables[0].Copy());
                studentfound = true;
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    // Column 1 of each StudentIssuedMaterials row is used as the student ID.
                    StudentName = StudentName + "," + ds.Tables[0].Rows[i][1].ToString();
                }
                ds = this.GetData.getInfo("select StudID, FName, LName,Contact from StudentReg where StudID in (" + StudentName + ")", "StudentReg");
                repds.Tables.Add(ds.Tables[0].Copy());
                ds = this.GetData.getInfo("select UserID,UserName from Users", "Users");
                repds.Tables.Add(ds.Tables[0].Copy());

                obj.studReceipt.paramNames = new object[3];
                obj.studReceipt.paramValues = new object[3];
                // Sets the report parameters todate, FromDate and item, matched to paramValues by
                // index.
                obj.studReceipt.paramNames[0] = "todate";
                obj.studReceipt.paramNames[1] = "FromDate";
                obj.studReceipt.paramNames[2] = "item";
                obj.studReceipt.paramValues[0] = dtTo.Value;
                obj.studReceipt.paramValues[1] = dtFrom.Value;
                obj.studReceipt.paramValues[2] = name;
                ItemsWiseIssuesReport rpt = new ItemsWiseIssuesReport();
                // The report's Images table is filled from GetLogo.ImageTable, separately from
                // repds.
                rpt.Database.Tables["Images"].SetDataSource(VELLENO.Class.GetLogo.ImageTable());
                rpt.SetDataSource(repds);
                obj.studReceipt.crystalReport = rpt;
            }
            else
            {
                studentfound = false;
            }
        }

        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            // An exception thrown in worker_DoWork arrives here as e.Error rather than being
            // thrown.
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
            }
            else if (!studentfound)
            {
                getSettings.Message_Warning("No issues found for selected item within selected date range.");
                // The receipt form was created in cmdShow_Click; when there are no rows it is
                // disposed without ever being shown.
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }
        #endregion
        #region FormSetting
        private void ItemWiseIssuesReport_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }
        #endregion

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }
      
    }
}
