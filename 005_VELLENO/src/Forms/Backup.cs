/*
 * Backs up and restores the CIMSDB.mdb database by copying the whole file between the data folder
 * and a folder the user picks. The Browse buttons store a folder in FilePath or FilePath1, and the
 * Go buttons act on it. A backup copies the database into a dated subfolder and then stamps the
 * backup time in the Configuration table. A restore copies a chosen folder's CIMSDB.mdb over the
 * live file, but a non-admin user must first pass the Administrator dialog. After either action
 * the "last backup" label is read again from column 23 of the first Configuration row.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using VELLENO.Class;
using System.Data.OleDb;

namespace VELLENO.Forms
{
    public partial class Backup : Form
    {
        StreamReader objReader;
        BackgroundWorker worker;
        processing process;

        /// <summary>
        /// Empty means no folder has been chosen. The Go handlers test for this, and each
        /// successful or finished run sets it back to empty.
        /// </summary>
        string FilePath = "";
        string FilePath1 ="";
        string sourcefile = "";
        string dest="";
        int result = 0;
        string dd = "";
        string mm = "";
        string yyyy = "";
        string backupfoldername="";
        DateTime dt;
        DateTime _dtReminder;
        Validation val = new Validation();
        DataSync dbsync = new DataSync();
        clsGetData GetData = new clsGetData();
        System.Data.DataSet dsConfig = new System.Data.DataSet();
        DataManager getConn = new DataManager();
        OleDbConnection conn = new OleDbConnection();
        private string _bdbConnection = "";

        public Backup()
        {
            InitializeComponent();
                     
        }
        public DateTime Dt_Reminder
        {
            get { return _dtReminder; }
            set { _dtReminder = value; }
        }
        public string BDB_Connection
        {
            get { return _bdbConnection; }
            set { _bdbConnection = value; }
        }

        #region Events

        /// <summary>
        /// Only stores the chosen folder, and Cancel leaves the earlier choice as it was. The text
        /// box is read-only, so this dialog is the only way to set the backup path.
        /// </summary>
        private void btnBackup_Click(object sender, EventArgs e)
        {
            if (this.folderBrowserDialog1.ShowDialog() == DialogResult.OK)
            {
                FilePath = folderBrowserDialog1.SelectedPath;
                txtBackupPath.Text = FilePath;
            }
        }

        private void btnRestore_Click(object sender, EventArgs e)
        {
            if (folderBrowserDialog2.ShowDialog() == DialogResult.OK)
            {
                FilePath1 = folderBrowserDialog2.SelectedPath;
                txtRestore.Text = FilePath1;
            }
        }

        private void btnGoBackup_Click(object sender, EventArgs e)
        {

            // The backup time is taken here; the configuration row is stamped with it only
            // after the copy succeeds.
            dt = DateTime.Now;


            // Name and value arrays for DataSync.UpdateTable, matched by index. The second pair
            // writes the backup time into BckRemSetDate.
            Object[] names = new Object[2];
            Object[] values = new Object[2];
            names[0] = "1";
            values[0] = "1";
            names[1] = "BckRemSetDate";
            values[1] = dt;

            processing p = new processing();

            // Zero padding keeps the folder name fixed-width, e.g. 5 March 2024 gives
            // VELLENOBackup_20240305.
            dd = dt.Day.ToString("00");
            mm = dt.Month.ToString("00");
            yyyy = dt.Year.ToString("0000");

            // A network client reads the database from GlobalClass.strDBPath; any other mode uses
            // ControlClass.s_getDBPath.
            string strDBPath = GlobalClass.strDBPath;

            if (GlobalClass.networkClient == GlobalClass.Network)
            {
                sourcefile = strDBPath + @"\CIMSDB.mdb";
            }
            else
            {
                sourcefile = ControlClass.s_getDBPath + @"\CIMSDB.mdb";
            }
            try
            {
                if (FilePath != "")
                {
                    p.MdiParent = this.MdiParent;
                    p.Show();
                    // Reads the dialog's SelectedPath again; this is the same folder stored in
                    // btnBackup_Click.
                    FilePath = folderBrowserDialog1.SelectedPath;
                    backupfoldername = FilePath + "\\VELLENOBackup_" + yyyy + mm + dd + "\\";
                    DirectoryInfo di = new DirectoryInfo(backupfoldername);
                    // Create does nothing if the folder already exists, so a second backup on the
                    // same day reuses that day's folder.
                    di.Create();
                    dest = backupfoldername + "CIMSDB.mdb";
                    if (dest != "")
                    {
                        // Overwrite is true, so a later backup on the same day replaces the
                        // earlier copy in that folder.
                        System.IO.File.Copy(sourcefile, dest, true);
                    }
                    // Runs only after the copy succeeds. If the copy throws, the stored last
                    // backup date stays unchanged.
                    result = dbsync.UpdateTable("Configuration", names, values, 1);
                    p.Close();

                    VELLENO.Class.getSettings.Message_Success_Info("Backup completed successfully.");
                    FilePath = "";
                    txtBackupPath.Text = "";
                    dsConfig = GetData.GetDataAsOut("Configuration");
                    lblShowLastBckupdt.Text = Convert.ToDateTime(dsConfig.Tables[0].Rows[0][23]).ToString(getSettings.s_sDateFormat);
                }
                else
                {

                    getSettings.Message_Warning("Please select the destination folder.");
                    btnBackup.Focus();
                }

            }
            catch (Exception ex)
            {
                p.Close();
                // FilePath is not cleared on failure, so the user can press Go again without
                // browsing.
                getSettings.Message_Error(ex.Message);
            }
        }
        
        private void btnRestoreDone_Click(object sender, EventArgs e)
        {
            // A non-admin must confirm in the Administrator dialog; closing it with any result but
            // OK ends the handler with nothing changed.
            if ((!(VELLENO.Class.getSettings.isAdmin)))
            {
                Administrator frm = new Administrator();
                if (System.Windows.Forms.DialogResult.OK != frm.ShowDialog())
                {
                    return;
                }

            }           
            if (FilePath1 == "")
            {
                VELLENO.Class.getSettings.Message_Warning("Please select the folder from which you want to restore data.");
                btnRestore.Focus();
            }
            else
            {             
                // Two confirmations in a row are needed. Declining either one shows "Restoring
                // cancelled." and still falls through to the reset below.
                if ((VELLENO.Class.getSettings.Message_Confirmation("Are you sure to restore data?") == DialogResult.Yes))
                {
                    DialogResult _confirmation = DialogResult.None;
                    _confirmation = getSettings.Message_WarningConfirmation("Restoring may cause the loss of current data. Do you still want to proceed?");
                    if (_confirmation == DialogResult.Yes)
                    {


                        string strDBPath = GlobalClass.strDBPath;
                        if (GlobalClass.networkClient == GlobalClass.Network)
                        {
                            // Same path choice as in backup, but here the live database is the
                            // destination.
                            dest = strDBPath + @"\CIMSDB.mdb";
                        }
                        else
                        {
                            dest = ControlClass.s_getDBPath + @"\CIMSDB.mdb";
                        }
                        try
                        {
                            if (FilePath1 != "")
                            {
                                this.MdiParent = MdiParent;
                                worker = new BackgroundWorker();
                                worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                                GlobalClass.showProcess = true;
                                sourcefile = FilePath1 + "\\CIMSDB.mdb";
                                // Overwrites the live database in place; the source must be named
                                // CIMSDB.mdb inside the chosen folder.
                                System.IO.File.Copy(sourcefile, dest, true);

                                VELLENO.Class.getSettings.Message_Success_Info("Data restored successfully.");
                                GlobalClass.showProcess = false;
                                // Closes the connection after the file has been replaced; a new
                                // one is opened below.
                                getConn.CloseConnection();
                            }

                        }
                        catch (Exception ex)
                        {
                            getSettings.Message_Error(ex.Message);
                        }
                    }
                    else
                    {
                        getSettings.Message_Success_Info("Restoring cancelled.");
                    }

                }
                else
                {
                    getSettings.Message_Success_Info("Restoring cancelled.");
                }
                // Runs on every path past the folder check, whether the restore succeeded, failed
                // or was cancelled.
                FilePath1 = "";
                txtRestore.Text = "";
                DataManager.GetConnection();
                dsConfig = GetData.GetDataAsOut("Configuration");
                // After a restore this shows the last backup date stored in the restored database.
                lblShowLastBckupdt.Text = Convert.ToDateTime(dsConfig.Tables[0].Rows[0][23]).ToString(getSettings.s_sDateFormat);
                
            }
        }
        #endregion
        #region Methods
        /// <summary>
        /// Shows the processing dialog only while GlobalClass.showProcess is true.
        /// </summary>
        void worker_DoWork(object Sender, DoWorkEventArgs e)
        {
            processing process = new processing();
            if (GlobalClass.showProcess)
                process.ShowDialog();
        }
        #endregion

        private void cmdCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #region FormSetting
        /// <summary>
        /// Each resize passes the form to Validation.SetFrmSize.
        /// </summary>
        private void Backup_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }
        #endregion

        private void Backup_Load(object sender, EventArgs e)
        {

            dsConfig = GetData.GetDataAsOut("Configuration");
            // The stored last backup date from column 23 of the first Configuration row.
            DateTime Dt_reminderPrint = Convert.ToDateTime(dsConfig.Tables[0].Rows[0][23].ToString());

            DateTime Dt_123 = Convert.ToDateTime("11/2/2011 12:00:00 AM");
            // A stored date on or before this fixed cutoff counts as no backup ever taken.
            if (Dt_reminderPrint <= Dt_123)
            {
                lblShowLastBckupdt.Text = "Till date no backup taken.";
            }
            else
            {
                lblShowLastBckupdt.Text = Convert.ToDateTime(dsConfig.Tables[0].Rows[0][23]).ToString(getSettings.s_sDateFormat);

            }
            
        }

    }
}
