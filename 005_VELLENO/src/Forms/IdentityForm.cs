/*
 * Builds an identity card report for one registered student picked from a combo box. Load fills
 * the combo, sets up the two checkbox list views and creates the processing dialog. The View
 * button stores the student's id in studid, creates a receipt form and starts a BackgroundWorker.
 * The worker copies the Configuration table, the student's StudentReg row and a photo table into
 * an Identity report. On completion the worker closes the dialog and shows the receipt form, or
 * shows a warning if the work failed. The combo and checkbox handlers fill the batch and course
 * lists from the same studid field, so that field must be set before the worker starts.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using VELLENO.Class;
using VELLENO.Reports.RptReports;
using VELLENO.Reports.ReportsForm;

namespace VELLENO.Forms
{
    public partial class IdentityForm : Form
    {
        Validation val = new Validation();
        DataSync dbsync = new DataSync();
        VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
        ObjectClass obj = new ObjectClass();
        string student = "";
        /// <summary>
        /// Holds the selected StudID as text. Each handler sets it from SelectedValue before
        /// worker_DoWork and StudImage read it.
        /// </summary>
        string studid = "";
        public IdentityForm()
        {
            InitializeComponent();
        }

        private void IdentityForm_Load(object sender, EventArgs e)
        {
            // One-element arrays holding "Reg", 1 and "=" at matching positions, passed together
            // to Fillcombo.
            object[] val = { "Reg" };
            object[] con = { 1 };
            object[] op = { "=" };
           
            // The display text is an SQL expression that joins FName, MName and LName with spaces.
            // SelectedValue is later read as the student id, so StudID is passed alongside it.
            GetData.Fillcombo(clsComboBox1, "StudentReg", "FName &\" \"& MName&\" \"& LName", "StudID", val, con, op, 0, true, "FName");
            //To add items in listview
            lstbatch.View = View.Details;
            lstbatch.HeaderStyle = ColumnHeaderStyle.None;
            ColumnHeader columnHeader1 = new ColumnHeader();
            // Width is the client width less the vertical scroll bar width, so the single column
            // still fits when a scroll bar appears. For example, with a 17-pixel bar the column is
            // the client width minus 17.
            columnHeader1.Width = lstbatch.ClientSize.Width - SystemInformation.VerticalScrollBarWidth;
            lstbatch.Columns.Add(columnHeader1);
            lstcourse.View = View.Details;
            lstcourse.HeaderStyle = ColumnHeaderStyle.None;
            ColumnHeader columnHeader2 = new ColumnHeader();
            columnHeader2.Width = lstcourse.ClientSize.Width - SystemInformation.VerticalScrollBarWidth;
            lstcourse.Columns.Add(columnHeader2);
           
            DataSet ds1 = GetData.getInfo("select CourseID, Name from SubjectCourse ", "Course");

            // The dss table gets a placeholder row (0, "Select") first, then every course row in
            // query order. With two courses it ends up with three rows.
            DataTable dt = new DataTable("SubjectCourse");
            DataSet dss = new DataSet();
            dt.Columns.Add("CourseID");
            dt.Columns.Add("Name");
            DataRowCollection dr = dt.Rows;
            {
                dr.Add(0, "Select");
            }

            dss.Tables.Add(dt);
            for (int i = 0; i <= ds1.Tables[0].Rows.Count - 1; i++)
            {
                dss.Tables[0].Rows.Add(ds1.Tables[0].Rows[i].ItemArray[0], ds1.Tables[0].Rows[i].ItemArray[1]);
            }
            // A single dialog is created here and reused by every View click. btnview_Click_1
            // shows it modally and worker_RunWorkerCompleted closes it.
            process = new processing();
            lstbatch.Items.Clear();
            lstcourse.Items.Clear();
            // Setting Checked to the value it already holds raises no CheckedChanged event.
            chkcourse.Checked = false;
            chkbatch.Checked = false;
        }

        private void btnview_Click(object sender, EventArgs e)
        {

        }
       
        processing process;

        /// <summary>
        /// Runs on a worker thread. Each table is copied before it is added, because a DataTable
        /// that already belongs to another DataSet cannot be added to a second one.
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            DataSet _ds1 = new DataSet();
            DataSet _ds = new DataSet();

            
            _ds1 = GetData.GetDataAsOut("Configuration");
            _ds.Tables.Add(_ds1.Tables[0].Copy());

            // Reads five columns where StudID matches studid through IN. With a single id this
            // returns only the selected student's row.
            object[] column = { "FName", "LName", "StudID", "DOB", "RegistrationNumber" };
            object[] colname = { "FName", "LName", "StudID", "DOB", "RegistrationNumber" };
            object[] col = { "StudID" };
            object[] val = { studid };
            object[] con = { "IN" };

            _ds1 = GetData.GetDataAsOutByCondition("StudentReg", column, colname, 5, 0, col, val, con);
            _ds.Tables.Add(_ds1.Tables[0].Copy());

            Identity Cc = new Identity();
            Cc.Database.Tables["Images"].SetDataSource(StudImage());
            Cc.SetDataSource(_ds);
            // The report is kept on the receipt form, which worker_RunWorkerCompleted shows once
            // the work finishes.
            obj.studReceipt.crystalReport = Cc;
        }
        /// <summary>
        /// Returns an "Images" table with one byte[] column. If studid is "42", the file read is
        /// 42.jpg in the student photos folder, loaded whole into one row. When the file is missing
        /// or reading throws an IOException, the table has no rows.
        /// </summary>
        public DataTable StudImage()
        {

            DataTable dt = new DataTable();
            dt.TableName = "Images";
            dt.Columns.Add("img", System.Type.GetType("System.Byte[]"));
            if (File.Exists(ControlClass.getStudentPhotosPath + "\\" + studid.ToString() + ".jpg"))
            {
                FileStream fs = null;
                try
                {
                    fs = new FileStream(ControlClass.getStudentPhotosPath + "\\" + studid.ToString() + ".jpg", FileMode.Open, FileAccess.Read, FileShare.Read);
                    BinaryReader br = new BinaryReader(fs);
                    DataRow dRow = dt.NewRow();
                    dRow[0] = br.ReadBytes(Convert.ToInt32(br.BaseStream.Length));
                    dt.Rows.Add(dRow);
                    br = null;
                }
                catch (IOException)
                {
                }
                finally
                {
                    // Runs on success and on a caught read error alike, so the file handle is
                    // released either way.
                    if (fs != null)
                        fs.Close();
                    fs = null;
                }
            }

            return dt;
        }
        /// <summary>
        /// Raised on the UI thread. Closing the dialog ends the ShowDialog call in btnview_Click_1.
        /// An exception thrown in worker_DoWork arrives here as e.Error.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
                return;
            }
            obj.studReceipt.Show();
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
        }
        /// <summary>
        /// Column index 1 of each StudentBatch row is taken as the batch id. A student with rows
        /// for batches 3 and 5 causes two Batch queries and adds one item per returned name.
        /// </summary>
        private void clsComboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            studid = clsComboBox1.SelectedValue.ToString();
            lstbatch.Items.Clear();
            ListViewItem lstitem;
            DataSet _ds = new DataSet();

            _ds = GetData.getInfo("Select * from StudentBatch where nStudentID=" + studid, "StudentBatch");
            if (_ds.Tables[0].Rows.Count != 0)
            {
                for (int i = 0; i < _ds.Tables[0].Rows.Count; i++)
                {
                    // Each batch row is looked up in its own data set. The list is cleared
                    // first, so changing the selection replaces it.
                    string batchid = _ds.Tables[0].Rows[i].ItemArray[1].ToString();
                    DataSet _ds1 = GetData.getInfo("Select BatchName from Batch where nBatchID=" + batchid, "Batch");
                    if (_ds1.Tables.Count != 0)
                    for (var j = 0; j < _ds1.Tables[0].Rows.Count; j++)
                    {
                        lstitem = new ListViewItem();
                        lstitem.Name = _ds1.Tables[0].Rows[j][0].ToString();
                        lstitem.Text = _ds1.Tables[0].Rows[j][0].ToString();
                        lstbatch.Items.Add(lstitem);
                    }
                }
            }
        }

        /// <summary>
        /// Unchecking only empties the list. Checking fills it with the course names whose CourseID
        /// appears in StudentCourse for the selected student.
        /// </summary>
        private void chkcourse_CheckedChanged(object sender, EventArgs e)
        {
            studid = clsComboBox1.SelectedValue.ToString();
            lstcourse.Items.Clear();
            if (chkcourse.Checked)
            {
                ListViewItem lstitem;
                DataSet _ds1 = new DataSet();
                _ds1 = GetData.getInfo("Select Name from Course where CourseID IN (Select CourseID from StudentCourse where StudID=" + studid + ")", "StudentBatch");

                if (_ds1.Tables.Count != 0)
                for (var j = 0; j < _ds1.Tables[0].Rows.Count; j++)
                {
                    lstitem = new ListViewItem();
                    lstitem.Name = _ds1.Tables[0].Rows[j][0].ToString();
                    lstitem.Text = _ds1.Tables[0].Rows[j][0].ToString();
                    lstcourse.Items.Add(lstitem);
                }
            }
            else
            {
                lstcourse.Items.Clear();
            }
        }

        /// <summary>
        /// Uses the same batch lookup as clsComboBox1_SelectedIndexChanged, but only while the box
        /// is checked; unchecking empties the list.
        /// </summary>
        private void chkbatch_CheckedChanged(object sender, EventArgs e)
        {
            if (chkbatch.Checked)
            {
                studid = clsComboBox1.SelectedValue.ToString();
                lstbatch.Items.Clear();
                ListViewItem lstitem;
                DataSet _ds = new DataSet();

                _ds = GetData.getInfo("Select * from StudentBatch where nStudentID=" + studid, "StudentBatch");
                if (_ds.Tables[0].Rows.Count != 0)
                {
                    for (int i = 0; i <= _ds.Tables[0].Rows.Count - 1; i++)
                    {
                        DataSet _ds1 = new DataSet();
                        string batchid = _ds.Tables[0].Rows[i].ItemArray[1].ToString();
                        _ds1 = GetData.getInfo("Select BatchName from Batch where nBatchID=" + batchid, "Batch");
                        if (_ds1.Tables.Count != 0)
                        for (var j = 0; j < _ds1.Tables[0].Rows.Count; j++)
                        {
                            lstitem = new ListViewItem();
                            lstitem.Name = _ds1.Tables[0].Rows[j][0].ToString();
                            lstitem.Text = _ds1.Tables[0].Rows[j][0].ToString();
                            lstbatch.Items.Add(lstitem);
                        }
                    }
                }
            }
            else
            {
                lstbatch.Items.Clear();
            }
        }

        private void IdentityForm_Resize(object sender, EventArgs e)
        {
            // Sizing on resize is left entirely to Validation.SetFrmSize.
            val.SetFrmSize(this);
        }

        private void btnview_Click_1(object sender, EventArgs e)
        {
            // Index 0 is handled like no selection, as is -1.
            if (clsComboBox1.SelectedIndex > 0)
            {
                student = clsComboBox1.Text;
                studid = clsComboBox1.SelectedValue.ToString();
                obj.studReceipt = new frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;

                // A new worker is made on each click, so its handlers are attached once to that
                // instance only.
                worker = new BackgroundWorker();
                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();
                // Blocks here until worker_RunWorkerCompleted closes the dialog. That completion
                // event is posted to this thread's message loop, so it cannot run before the
                // dialog is shown. The lists are then cleared.
                process.ShowDialog();
                lstbatch.Items.Clear();
                lstcourse.Items.Clear();
            }
            else
                getSettings.Message_Warning("Please select Student.");
        }

        private void btnExit_Click_1(object sender, EventArgs e)
        {
            Close();
        }
    }
}
