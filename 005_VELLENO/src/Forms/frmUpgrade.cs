/*
 * Upgrades an older Access database into the application's current schema by copying its tables
 * into a fresh copy of a blank template and then swapping that copy in for the live database. An
 * Upgrade click goes through these steps in order: copy the template to CIMSDB_Temp.mdb, read the
 * source's user table names, check that each table exists and is empty in the temporary file, copy
 * each table through cCopyTable, then back up and replace CIMSDB.mdb, write a desktop log and
 * restart. aTableNames, connSource and connDestination are shared by those steps within one click.
 * Clicking Upgrade with no source chosen only shows a warning.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using VELLENO.Class;
using System.Data.OleDb;

namespace VELLENO.Forms
{
    public partial class frmUpgrade : Form
    {
        /// <summary>
        /// Used only after a successful swap, to run the role update on the Users table.
        /// </summary>
        DataSync dbsync = new DataSync();
        /// <summary>
        /// Used only by the resize handler.
        /// </summary>
        Validation val = new Validation();

        public frmUpgrade()
        {
            InitializeComponent();
        }

        #region Variables
        /// <summary>
        /// Rebuilt from the source database's schema on every Upgrade click, with one entry per
        /// user table in the order the provider returns them.
        /// </summary>
        String[] aTableNames = null;
        /// <summary>
        /// Both paths are only defaults: sSource is replaced by the chosen file and sDestination by
        /// the application's database folder before either is used.
        /// </summary>
        String sSource = @"C:\Documents and Settings\Administrator\Desktop\COMPAIR DB\3.0";
        String sDestination = @"C:\Documents and Settings\Administrator\Desktop\COMPAIR DB\4.0";
        OleDbConnection connSource = null;
        OleDbConnection connDestination = null;
        /// <summary>
        /// Table names are appended to this prefix as they are, without brackets, for both the
        /// table checks and the copies.
        /// </summary>
        String sSQL = "SELECT * FROM ";
        #endregion

        #region TablesName
        [Obsolete("NOT IN USE")]
        private void TablesName3_0()
        {
            aTableNames = new string[35];

            aTableNames[0] = "AttendanceMaster";
            aTableNames[1] = "AttendanceTransaction";
            aTableNames[2] = "Batch";
            aTableNames[3] = "CollegeDetails";
            aTableNames[4] = "Configuration";
            aTableNames[5] = "Course";
            aTableNames[6] = "CourseTrainer";
            aTableNames[7] = "Expenses";
            aTableNames[8] = "ExpenseTypes";
            aTableNames[9] = "FingerPrintMachine";

            aTableNames[10] = "FollowupDetails";
            aTableNames[11] = "FollowupStatus";
            aTableNames[12] = "InstallmentDetails";
            aTableNames[13] = "IssueMaterial";
            aTableNames[14] = "OptionalFees";
            aTableNames[15] = "PaymentDetails";
            aTableNames[16] = "Refund";
            aTableNames[17] = "StudentBatch";
            aTableNames[18] = "StudentCourse";
            aTableNames[19] = "StudentEnquiryCourse";
                                   
            aTableNames[20] = "StudentEnquirySubject";
            aTableNames[21] = "StudentInterestedCourse";
            aTableNames[22] = "StudentIssuedMaterials";
            aTableNames[23] = "StudentReg";
            aTableNames[24] = "StudentsOtherFees";
            aTableNames[25] = "StudentSubject";
            aTableNames[26] = "StudFeeDetails";
            aTableNames[27] = "SubjectCourse";
            aTableNames[28] = "SubjectWisePaymentDistrinbution";
            aTableNames[29] = "Table1";

            aTableNames[30] = "TableCourseTrainer";
            aTableNames[31] = "TestResults";
            aTableNames[32] = "Tests";
            aTableNames[33] = "TrainerDetails";
            aTableNames[34] = "Users";            
        }

        [Obsolete("NOT IN USE")]
        private void TablesName4_0()
        {
            aTableNames = new string[35];

            aTableNames[0] = "AttendanceMaster";
            aTableNames[1] = "AttendanceTransaction";
            aTableNames[2] = "Batch";
            aTableNames[3] = "CollegeDetails";
            aTableNames[4] = "Configuration";
            aTableNames[5] = "Course";
            aTableNames[6] = "CourseTrainer";
            aTableNames[7] = "Expenses";
            aTableNames[8] = "ExpenseTypes";
            aTableNames[9] = "FingerPrintMachine";

            aTableNames[10] = "FollowupDetails";
            aTableNames[11] = "FollowupStatus";
            aTableNames[12] = "InstallmentDetails";
            aTableNames[13] = "IssueMaterial";
            aTableNames[14] = "OptionalFees";
            aTableNames[15] = "PaymentDetails";
            aTableNames[16] = "Refund";
            aTableNames[17] = "StudentBatch";
            aTableNames[18] = "StudentCourse";
            aTableNames[19] = "StudentEnquiryCourse";

            aTableNames[20] = "StudentEnquirySubject";
            aTableNames[21] = "StudentInterestedCourse";
            aTableNames[22] = "StudentIssuedMaterials";
            aTableNames[23] = "StudentReg";
            aTableNames[24] = "StudentsOtherFees";
            aTableNames[25] = "StudentSubject";
            aTableNames[26] = "StudFeeDetails";
            aTableNames[27] = "SubjectCourse";
            aTableNames[28] = "SubjectWisePaymentDistrinbution";
            aTableNames[29] = "Table1";

            aTableNames[30] = "TableCourseTrainer";
            aTableNames[31] = "TestResults";
            aTableNames[32] = "Tests";
            aTableNames[33] = "TrainerDetails";
            aTableNames[34] = "Users";            
        }

        [Obsolete("NOT IN USE")]
        private void TablesName_Generic()
        {
            string connectionstring = "Provider=Microsoft.JET.OLEDB.4.0;data source=.\\Employee.mdb";
            OleDbConnection conn = new OleDbConnection(connectionstring);
            conn.Open();

            Console.WriteLine("Made the connection to the database");
            Console.WriteLine("Information for each table contains:");

            // Restrictions for Table: Catalog, Owner, Table, Type
            DataTable dt = conn.GetOleDbSchemaTable(
                System.Data.OleDb.OleDbSchemaGuid.Tables, new object[] { null, null, null, "TABLE" });

            Console.WriteLine("The tables are:");
            foreach (DataRow row in dt.Rows)
                Console.Write("  {0}", row[2]);

            conn.Close();
        }        
        #endregion
        
        private void btnUpgrade_Click(object sender, EventArgs e)
        {
            #region Set source and destination
            // Checks length before trimming, so the trimmed text becomes the source. The box is
            // read-only and filled by the Browse dialog, so a typed path cannot reach here.
            if (txtSourcePath.Text.Length > 0)
            {
                sSource = txtSourcePath.Text.Trim();
                sDestination = ControlClass.s_getDBPath;
            }
            else
            {
                getSettings.Message_Warning("Source Database Path Required...!\nClick on Browse to select database.");
                btnSourceBrowse.Focus();
                return;
            }
            #endregion
            
            #region '---Add code for Blank Database-----
            // Rebuilds CIMSDB_Temp.mdb from the template on each click, so every attempt starts
            // from a blank destination. If the template is missing, the helper has already warned
            // the user.
            if (!CreateBlankDataBase())
                return;
            #endregion

            #region '--Connection For Source(Old) & Destination(New)-----
            // The source string takes the full file path, while the destination string takes the
            // folder and appends the temporary file name. Both use the same Jet provider and
            // password settings.
            string sConSource = (@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sSource + ";Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER");
            string sConDestination = (@"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + sDestination + "/CIMSDB_Temp.mdb;Persist Security Info=True;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER");
            
            connSource = new OleDbConnection(sConSource);
            connDestination = new OleDbConnection(sConDestination);            
            // Only the source is opened here, just long enough to read the schema; it is closed
            // again below. connDestination is handed to the helpers without being opened in this
            // method.
            connSource.Open();            
            #endregion
            #region get Tablename
            // The four restrictions are catalog, schema, table name and table type. Setting the
            // type to "TABLE" keeps out views and the system tables, and column 2 of each returned
            // row is the table name.
            DataTable dt = connSource.GetOleDbSchemaTable(OleDbSchemaGuid.Tables,
                                                  new object[] { null, null, null, "TABLE" });

            Console.WriteLine("The tables are:");
            // Sized to the exact row count, so the index i below never goes past the end. For
            // example, 30 user tables give indexes 0 to 29.
            aTableNames = new string[dt.Rows.Count];
            int i = 0;
            foreach (DataRow row in dt.Rows)
            {
                aTableNames[i] = row[2].ToString();
                i++;
            }
            connSource.Close();
            
            #endregion
            #region Check For Critical Tables and Records
            int iCheckRecordSource = 0, iCheckRecordDest = 0;
            String sDestRecords = "", sSourceRecords = "";

            // The file-existence test and the warning text disagree: the name checked here is
            // CIMS_Temp.mdb, while CreateBlankDataBase writes and the connection opens
            // CIMSDB_Temp.mdb. So this branch is taken only if a file with that other name
            // is present, and the table checks run otherwise.
            if (System.IO.File.Exists(ControlClass.s_getDBPath + @"CIMS_Temp.mdb") == true)
            {
                getSettings.Message_Warning("Blank Database Not Found,\n Please Click on 'Create Blank Database' Button");
                lblWaitMsg.Visible = false;
            }
            else
            {
                

                // Every source table is queried in the temporary database. A table that returns no
                // DataTable is counted as missing. A table that holds rows is counted as not
                // empty, unless it is one of the four exempt names. Counters are formatted with
                // "000", so the third entry reads "003 | [Batch]".
                for (int j = 0; j < aTableNames.Length; j++)
                {
                    // Check Critical Tables And Records
                    DataSet ds = cCopyTable.getInfo(connDestination, sSQL + aTableNames[j].ToString(), "TempTable");

                    if (ds.Tables.Count == 0)
                    {
                        iCheckRecordSource += 1;
                        sSourceRecords = sSourceRecords + iCheckRecordSource.ToString("000") + " | [" + aTableNames[j] + "]\n";

                    }

                    else if (ds.Tables[0].Rows.Count > 0)
                    {
                        // Module and role can reset manully
                        if (aTableNames[j] != "Module_Master" & aTableNames[j] != "Role_Master" & aTableNames[j] != "FollowupStatus" & aTableNames[j] != "ExpenseTypes")
                        {
                            iCheckRecordDest += 1;
                            sDestRecords = sDestRecords + iCheckRecordDest.ToString("000") + " | [" + aTableNames[j] + "]\n";
                           
                        }
                    }

                }
                #endregion

                #region Check Critical Table
                // Both messages are built every time, but each is shown only when its counter is
                // non-zero. Missing tables are reported in preference to non-empty ones, and
                // either case stops the upgrade before anything is copied.
                sSourceRecords = "Following Tables Not Found In Destination Database \n" + sSourceRecords + "\n*Reason 1:- You select wrong Database Backup.\n*Reason 2:- The Database File is Inconsistent.\nPlease Contact Bellaro Solution.";
                sDestRecords = "Destination Tables Not Empty\n" + sDestRecords + "\nPlease Contact Bellaro Solution.";

                if (iCheckRecordSource > 0)
                {
                    getSettings.Message_Warning(sSourceRecords);
                    lblWaitMsg.Visible = false;
                }
                else if (iCheckRecordDest > 0)
                {
                    getSettings.Message_Warning(sDestRecords);
                    lblWaitMsg.Visible = false;
                }
                else
                {
                    #endregion
                    // The copy runs only after two separate Yes answers. Declining either one
                    // falls through to the label reset at the end.
                    int iUpgrated = 0, iFailed = 0;
                    if (getSettings.Message_Confirmation("Are you sure you want to upgrade data?") == DialogResult.Yes)
                    {
                        if (getSettings.Message_WarningConfirmation("Upgrading may cause the loss of current data. Do you still want to proceed?") == DialogResult.Yes)
                        {

                            // Refresh paints the wait label at once, because the copy loop below
                            // runs on the UI thread and the form will not repaint until it
                            // finishes.
                            lblWaitMsg.Visible = true;
                            lblWaitMsg.Refresh();
                            string sProgressmsg = "";
                            #region '--Loop For Upgrade All Tables------
                            // Tables are copied in the order the source schema lists them. A table
                            // counts toward iUpgrated only when the copy returns a positive
                            // result. Its progress text is then appended to the log. A table with
                            // rows of which none copied counts toward iFailed, but for the four the
                            // blank database may hold already.
                            for (int j = 0; j < aTableNames.Length; j++)
                            {
                                // Reset for each table, so a failed copy cannot carry the previous
                                // table's count forward.
                                int iResult = 0;

                                // The two tables that the emptiness check allows to hold rows go
                                // through CopyTableModify, and every other table goes through
                                // CopyTable. Both receive the table's name and a SELECT over the
                                // source table.
                                if (aTableNames[j].ToString() == "FollowupStatus" | aTableNames[j].ToString() == "ExpenseTypes")
                                {
                                    iResult = cCopyTable.CopyTableModify(connSource, connDestination, sSQL + aTableNames[j], aTableNames[j]);
                                }
                                else
                                    iResult = cCopyTable.CopyTable(connSource, connDestination, sSQL + aTableNames[j], aTableNames[j]);

                                if (iResult > 0)
                                {
                                    iUpgrated = iUpgrated + 1;
                                    // s_Progressmsg is read right after a successful copy, so each
                                    // table's text is added to the log in copy order.
                                    sProgressmsg = sProgressmsg + cCopyTable.s_Progressmsg;
                                }
                                else if (aTableNames[j] != "Module_Master" & aTableNames[j] != "Role_Master" & aTableNames[j] != "FollowupStatus" & aTableNames[j] != "ExpenseTypes")
                                {
                                    // Re-reads the source table to decide whether a zero result
                                    // matters. An empty source table counts as no failure, while
                                    // one with rows, or one that returns no DataTable, adds one to
                                    // iFailed. For example, tables of 5, 0 and 3 rows where only
                                    // the last copies give iUpgrated 1 and iFailed 1, so nothing
                                    // is replaced.
                                    DataSet dsSource = cCopyTable.getInfo(connSource, sSQL + aTableNames[j], "TempTable");
                                    if (dsSource.Tables.Count == 0 || dsSource.Tables[0].Rows.Count > 0)
                                        iFailed = iFailed + 1;
                                }
                            }
                            #endregion
                            #region '--Final Replace Old Database-----
                            // The live database is replaced only if no table failed. A
                            // partial copy leaves it untouched.
                            if (iUpgrated > 0 && iFailed == 0)
                            {
                                // When CIMSDB.mdb is absent, the swap is skipped but the success
                                // message, role update, log and restart below still run.
                                if (System.IO.File.Exists(ControlClass.s_getDBPath + "/" + "CIMSDB.mdb"))
                                {                                                                        
                                    // The registration number format is updated in the temporary
                                    // database before it becomes the live one.
                                    cCopyTable.update_RegNoFormat(connDestination);                                    
                                                                      
                                    // The shared application connection is closed before the live
                                    // file is copied over. The previous live file stays as
                                    // CIMSDB_BKUP.mdb, overwriting any older backup, and the
                                    // temporary file is deleted once it has been copied into
                                    // place.
                                    DataManager.conn.Close();
                                    System.IO.File.Copy(ControlClass.s_getDBPath + @"/CIMSDB.mdb", ControlClass.s_getDBPath + @"/CIMSDB_BKUP.mdb", true);
                                    System.IO.File.Copy(ControlClass.s_getDBPath + @"/CIMSDB_Temp.mdb", ControlClass.s_getDBPath +  @"/CIMSDB.mdb", true);
                                    System.IO.File.Delete(ControlClass.s_getDBPath + @"/CIMSDB_Temp.mdb");
                                    DataManager.conn.Close();
                                    connSource.Close();
                                    connDestination.Close();
                                }

                                getSettings.Message_Success_Info("Data upgraded successfully. CIMS application needs to be restarted to complete the data upgrade process....!");
                                txtDestinationPath.Text = txtSourcePath.Text = string.Empty;
                                btnUpgrade.Enabled = false;

                                // Runs after the swap. Jet stores Yes/No fields as -1 for true, so
                                // this gives role 1 to admin users whose role is still 0.
                                dbsync.Myquery("UPDATE Users SET Role_Id=1 WHERE admin=-1 AND Role_Id=0");

                                #region '--Save Taken Migration Log----------
                                // The log always goes to Upgrade.txt on the current user's
                                // desktop. Any earlier log is deleted first, so the file holds
                                // only this run's entries.
                                string sFilePath = System.IO.Path.Combine(System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory), "Upgrade.txt");
                                if (System.IO.File.Exists(sFilePath)) System.IO.File.Delete(sFilePath);
                                // A desktop without its folder (Mono's XDG desktop) gets it, as Windows always has one.
                                System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(sFilePath));

                                // sProgressmsg holds only the text of tables that copied
                                // successfully, so tables skipped as empty leave no line in the
                                // log.
                                sProgressmsg = "Upgradation Log:-\n" + sProgressmsg + "\n\n\nCIMS Bellaro Solution.";

                                using (System.IO.StreamWriter oSW = new System.IO.StreamWriter(sFilePath))
                                {
                                    oSW.WriteLine(sProgressmsg);
                                }
                                #endregion
                                // The flag is set before Restart so that it is already in place
                                // when the main window is asked to close. ExitThread then ends
                                // this thread's message loop.
                                frmMainMDI.boolForceToClose = true;
                                Application.Restart();
                                Application.ExitThread();
                            }
                            #endregion
                            else
                            {
                                // Shown when no table copied or at least one failed.
                                // CIMSDB_Temp.mdb is left in place, and the next Upgrade click
                                // rebuilds it from the template.
                                getSettings.Message_Error("Error In Upgrading Records...!");
                            }
                        }
                    }

                    // Reached after a declined confirmation or after the error, and hides the wait
                    // text and the status line set by Browse.
                    lblWaitMsg.Visible = false;
                    lblDestinationDatabase.Visible = false;
                    lblProgressMsg.Text = "";
                }
            }
        }
        #region Cancel Button Event

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion

        private void btnSourceBrowse_Click(object sender, EventArgs e)
        {
            // Only .mdb files are offered. A confirmed choice fills the read-only source box and
            // turns the destination label into a green status line.
            openFileDialog1.Filter = "Microsoft Office Access|*.mdb";
            if (openFileDialog1.ShowDialog() == DialogResult.OK)
            {
                txtSourcePath.Text = openFileDialog1.FileName;
                
                if(!String.IsNullOrEmpty(txtSourcePath.Text))
                {
                    lblDestinationDatabase.Text = "Backup uploaded successfully, Now Click Upgrade Button.";
                    lblDestinationDatabase.Visible = true;
                    lblDestinationDatabase.ForeColor = Color.Green;
                    lblDestinationDatabase.Font = new System.Drawing.Font("Arial", 11, FontStyle.Bold);

                    // Upgrade is enabled again here, because a successful run disables it and
                    // clears the paths.
                    btnUpgrade.Enabled = true;
                }
            }
        }

        private void btnDestinatinBrowse_Click(object sender, EventArgs e)
        {
            if (openFileDialog1.ShowDialog() == DialogResult.OK)
            {
                txtDestinationPath.Text = openFileDialog1.FileName;
            }
        }

        private void btnCreateBlankDB_Click(object sender, EventArgs e)
        {
            // The result is ignored, because CreateBlankDataBase shows its own warning when the
            // template is missing.
            if (!CreateBlankDataBase())
            {
            }
        }

        /// <summary>
        /// Returns true only after the template has been copied to CIMSDB_Temp.mdb in the
        /// application's database folder. It returns false, after warning, when the template file
        /// is absent. The local sDestination hides the field of the same name, so this method never
        /// changes the field.
        /// </summary>
        private bool CreateBlankDataBase()
        {
            #region '--Add code for Blank Database-----
            lblWaitMsg.Visible = true;
            lblWaitMsg.Refresh();
            string sBlank = ControlClass.s_getDBPath + "\\CIMSDB_Blank_Migration.mdb";
            string sDestination = ControlClass.s_getDBPath + "\\CIMSDB_Temp.mdb";

            if (System.IO.File.Exists(sBlank))
            {
                if (System.IO.File.Exists(sDestination))
                {
                    // The file is deleted before the copy even though Copy is told to overwrite,
                    // so no older temporary database survives into the new upgrade.
                    System.IO.File.Delete(sDestination);
                }
                System.IO.File.Copy(sBlank, sDestination, true);
            }
            else
            {
                getSettings.Message_Warning("Destination Database Not Found.\nPlease Contact Bellaro Solutions.");
                lblWaitMsg.Visible = false;
                return false;
            }
            lblWaitMsg.Visible = false;
            return true;
            #endregion
        }

        private void frmCopyTable_Resize(object sender, EventArgs e)
        {
            // The form hands itself to the shared Validation instance on every resize.
            val.SetFrmSize(this);
        }
    }
}
