/*
 * Loads the single Configuration record and lets the user edit the tax rate, financial year, SMS
 * and SMTP details, reminder flags and several lookup lists, each on its own tab. Form load fills
 * the COM port and baud rate lists, reads Configuration through GetData into dsConfig, copies it
 * to getSettings.dsConfig and sets the general-tab controls. Each time the selected tab changes,
 * Configuration is read again and only that tab's controls or grid are filled, so values saved
 * elsewhere appear when a tab is reopened. Save handlers first check getSettings add/edit
 * permission, then validate the text boxes in a fixed nested order. After that they write named
 * columns through dbsync.UpdateTable, and only a result of 1 counts as success.
 */
using System;
using System.Collections;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    public partial class frmSettings : Form
    {

        #region Declare variables and object/s
        /// <summary>
        /// Holds the return value of the most recent dbsync.UpdateTable call; every save handler
        /// here treats 1 as success and any other value as a failed save.
        /// </summary>
        int result;
        int ptID = 0;
        int dgvProfTaxRow=0;
        int port;
        int baudRate;
        int timeout;
        int emailPortNo = 0;
        bool checkedChangedActive = false;
        int feestypeid = 0;
        int MaterialID = 0;
        int ExpenseID = 0;
        int Doc_Id=0;
        string smsMode,financialYear="";
        /// <summary>
        /// Cached Configuration data. It is replaced on form load and again on every tab change,
        /// and the code reads only row 0 of table 0, so Configuration is expected to hold at least
        /// one row.
        /// </summary>
        DataSet dsConfig = new DataSet();
        clsGetData GetData = new clsGetData();
        DataSync dbsync = new DataSync();
        Validation val = new Validation();
        CheckLicenseExpiry checkLic = new CheckLicenseExpiry();
        /// <summary>
        /// Encrypts the SMS and SMTP passwords before they are written and decrypts them when their
        /// tabs are filled, so the stored columns hold the encrypted form and encrypt and decrypt
        /// must stay paired.
        /// </summary>
        PasswordEncrypt encrypepass = new PasswordEncrypt();
        CreateSMS clsSms = new CreateSMS();
        clsID maxID = new clsID();
        int keyascii;
        bool nonNumberEntered = false;
        System.Collections.ArrayList fetchExpenseType = new System.Collections.ArrayList();
        string strExpenseType = "";
        System.Collections.ArrayList fetchIssueMaterial = new System.Collections.ArrayList();
        string strIssueMaterial = "";
        System.Collections.ArrayList fetchOtherFees = new System.Collections.ArrayList();
        string strOtherFees = "";
        #endregion

        #region Controls
        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.GroupBox groupBox1;
        private ComButton cmdSave;
        private ClsNumbers txtTax;
        private System.Windows.Forms.Label label2;
        private ComButton cmdCancel;
        private ComButton cmdClear;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private ComButton btnFinanceYear;
        private ClsComboBox toYear;
        private ClsComboBox fromYear;
        private System.Windows.Forms.GroupBox groupBox3;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label lblExpiryDate;
        private System.Windows.Forms.Label lblIssueDate;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.TabControl t;
        private System.Windows.Forms.TabPage tbGeneral;
        private System.Windows.Forms.TabPage tbSms;
        private System.Windows.Forms.GroupBox grpSMSDetails;
        private System.Windows.Forms.Label label9;
        private clsAlphaNumTbx txtSmsPassword;
        private clsAlphaNumTbx txtSmsUserID;
        private clsAlphaNumTbx txtSmsServerString;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label7;
        private ComButton btnSaveSMS;
        private ComButton btnSmsClear;
        private clsAlphaNumTbx txtSender;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.TabPage tbEmail;
        private ComButton comButton1;
        private ComButton btnSMTPSave;
        private System.Windows.Forms.GroupBox groupBox4;
        private System.Windows.Forms.Label label12;
        private clsAlphaNumTbx txtSMTPPassword;
        private clsAlphaNumTbx txtSMTPServer;
        private clsAlphaNumTbx txtSMTPUserID;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.TabPage OtherCharges;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.Label label16;
        private ComButton btnSaveOptionalFees;
        private ClsNumbers txtAmout;
        private System.Windows.Forms.Label label17;
        private clsAlphaNumTbx txtFeesType;
        private ClsGridControl dgvOptionalFees;
        private ComButton btnClearFees;
        private ComButton btndelete;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.CheckBox chkDeleteStudent;
        private System.Windows.Forms.TabPage IssueMaterial;
        private ComButton btnDeleteMaterial;
        private ComButton btnClearMaterial;
        private ClsGridControl grdMaterials;
        private ComButton btnSaveMaterial;
        private clsAlphaNumTbx txtDiscription;
        private System.Windows.Forms.Label label19;
        private System.Windows.Forms.GroupBox groupBox7;
        private ComButton comButton2;
        private ComButton comButton3;
        private ClsGridControl clsGridControl1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn1;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn2;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn3;
        private ComButton comButton4;
        private ClsNumbers clsNumbers1;
        private System.Windows.Forms.Label label11;
        private clsAlphaNumTbx clsAlphaNumTbx1;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.GroupBox groupBox8;
        private System.Windows.Forms.TabPage tbExpences;
        private System.Windows.Forms.GroupBox groupBox9;
        private ComButton btnDeleteExpence;
        private ComButton btnClearExpence;
        private ClsGridControl grdExpences;
        private ComButton btnSaveExpence;
        private clsAlphaNumTbx txtExpenseType;
        private System.Windows.Forms.Label label18;
        private clsAlphaNumTbx txtItemDetails;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.CheckBox chkdeletecourse;
        private System.Windows.Forms.TabPage FingerPrint;
        public System.Windows.Forms.GroupBox Frame2;
        public System.Windows.Forms.Label lblPassword;
        public System.Windows.Forms.Label lblPortNo;
        public System.Windows.Forms.Label lblIPAddress;
        private ComButton btnfingersave;
        private ClsNumbers txtFingerPortNo;
        private ClsNumbers txtFingerIPAddress;
        private clsAlphaNumTbx txtFingerPassword;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.RadioButton rdbLAN;
        private System.Windows.Forms.RadioButton rdbUSB;
        private System.Windows.Forms.GroupBox gbGsm;
        private System.Windows.Forms.Label lblBaudRate;
        private System.Windows.Forms.Label lblComPort;
        private ComButton btnCancel;
        private ComButton btnOk;
        private ComButton btnGsmTest;
        private System.Windows.Forms.ComboBox cboBaudRate;
        private System.Windows.Forms.ComboBox cboComPort;
        private System.Windows.Forms.RadioButton rdbServerStr;
        private System.Windows.Forms.RadioButton rdbGsm;
        private System.Windows.Forms.GroupBox gbPopupReminder;
        private ComButton btnBckSave;
        private System.Windows.Forms.Label lblEmailPortNo;
        private ClsNumbers txtEmailPortNo;
        private System.Windows.Forms.CheckBox chkSSL;
        private System.Windows.Forms.TabPage PayrollSetup;
        private System.Windows.Forms.GroupBox grpbPaySetup;
        private System.Windows.Forms.GroupBox groupBox11;
        private ClsNumbers txtMobileExp1;
        private ClsNumbers txtESIC1;
        private ClsNumbers txtPF1;
        private System.Windows.Forms.Label lblESICPercntg1;
        private System.Windows.Forms.Label lblPFPercntg1;
        private ComButton btnPayrollclear1;
        private ComButton btnPayrollSave1;
        private System.Windows.Forms.Label lblMobile1;
        private System.Windows.Forms.Label lblESIC1;
        private System.Windows.Forms.Label lblPF1;
        private System.Windows.Forms.GroupBox grpbPT1;
        private ClsNumbers txtMaxAmt1;
        private ClsNumbers txtPTPerMonth1;
        private ClsNumbers txtEndAmt1;
        private ClsNumbers txtStartAmt1;
        private ComButton btnPTDelete1;
        private ComButton btnAdd;
        private System.Windows.Forms.DataGridView dgvProfTax1;
        private System.Windows.Forms.Label lblMaxPT1;
        private System.Windows.Forms.Label lblPTPerMonth1;
        private System.Windows.Forms.Label lblEndAmount1;
        private System.Windows.Forms.Label lblStartAmount1;
        private System.Windows.Forms.Label lblCountFees;
        private System.Windows.Forms.Label lblCountExpense;
        private System.Windows.Forms.Label lblCountItems;
        private ClsNumbers txtQuantity;
        private System.Windows.Forms.Label lblQuantity;
        private System.Windows.Forms.Label lblDetect;
        private System.Windows.Forms.CheckBox chkAutoDetect;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn6;
        private System.Windows.Forms.DataGridViewTextBoxColumn idpt;
        private System.Windows.Forms.DataGridViewTextBoxColumn startamount;
        private System.Windows.Forms.DataGridViewTextBoxColumn endamount;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn10;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn11;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn4;
        private System.Windows.Forms.DataGridViewTextBoxColumn dataGridViewTextBoxColumn5;
        private System.Windows.Forms.DataGridViewTextBoxColumn ID;
        private System.Windows.Forms.DataGridViewTextBoxColumn Discription;
        private System.Windows.Forms.DataGridViewTextBoxColumn Amount;
        private System.Windows.Forms.CheckBox chkStaffBirthdayReminder;
        private System.Windows.Forms.GroupBox gbBackup;
        private System.Windows.Forms.CheckBox chkStudentBirthdayReminder;
        private System.Windows.Forms.Label lblAfter;
        private System.Windows.Forms.Label lblSetBackUpDay;
        private System.Windows.Forms.TextBox txtBackRemindDays;
        private System.Windows.Forms.CheckBox chkBckReminder;
        private System.Windows.Forms.CheckBox chkDuePaymentReminder;
        private System.Windows.Forms.CheckBox chkEnquiryFollowupReminder;
        private System.Windows.Forms.GroupBox gbDateFormat;
        private ComButton btnSaveDtFormat;
        private System.Windows.Forms.Label label23;
        private ClsComboBox cboDateFormat;
        private System.Windows.Forms.Label label22;
        private System.Windows.Forms.DateTimePicker dtpDateFormat;
        private System.Windows.Forms.TabPage tabDocument;
        private System.Windows.Forms.GroupBox gbDocumentType;
        private ComButton btnDeleteDocument;
        private ComButton btnClearDocument;
        private ClsGridControl dgvDocumentType;
        private ComButton btnSaveDocument;
        private clsAlphaNumTbx txtDocumentType;
        private System.Windows.Forms.Label label25;
        private System.Windows.Forms.Label lblCountDocument;
        #endregion

        #region Constructor
        /// <summary>
        /// Only builds the controls; no Configuration data is read until frmTax_Load runs.
        /// </summary>
        public frmSettings()
        {
            InitializeComponent();
        }
        #endregion

        #region Form Events

        #region Save Button Event
        /// <summary>
        /// Saves the tax percentage. A permission check comes first, then empty text, non-numeric
        /// text and values above 99 are rejected in that order. For example, "12.5" passes
        /// IsNumeric, is not above 99 and is written to the Tax column, while "150" is stopped with
        /// a warning and nothing is written.
        /// </summary>
        private void cmdSave_Click(object sender, EventArgs e)
        {
            // Saving is blocked only when both the add and the edit flags are false; either one
            // alone allows the save.
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP)
            {
                getSettings.Message_UserPermission("Add And Edit");
            }
            else
            {
                if (txtTax.Text != string.Empty)
                {
                    if (val.IsNumeric(txtTax.Text))
                    {
                        if (Convert.ToDouble(txtTax.Text) > 99)
                        {
                            getSettings.Message_Warning("Tax Percent Should Be 0 To 99 Percent...!");
                        }
                        else
                        {
                            // Both arrays start with a "1" entry, as in every UpdateTable call in
                            // this form, followed by column names and values at matching
                            // positions, so the two arrays must keep the same length and order.
                            object[] collumnNames = { "1", "Tax" };
                            object[] values = { "1", txtTax.Text };

                            // The last argument equals the number of entries after the leading "1"
                            // (one column here), matching the pattern of the other UpdateTable
                            // calls in this form.
                            result = dbsync.UpdateTable("Configuration", collumnNames, values, 1);
                            if (result == 1)
                            {
                                // The in-memory getSettings.stax is updated only after a
                                // successful write, keeping it in step with the database; form
                                // load reads it back into txtTax.
                                getSettings.stax = txtTax.Text;
                                getSettings.Message_Success_Info("Tax Rate saved successfully.");
                            }
                            else
                            {
                                getSettings.Message_Error("Could not save record. Please try again.");
                            }
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Not a valid number.");
                        // Non-numeric input is cleared and the box refocused, so the user retypes
                        // from empty.
                        txtTax.Text = "";
                        txtTax.Focus();
                    }
                }
                else
                {
                    getSettings.Message_Warning("Please enter Tax rate.");
                    txtTax.Focus();
                }
            }
        }
        #endregion

        #region Form Load
        /// <summary>
        /// Fills the port and baud rate lists, loads Configuration, shows the licence dates and
        /// reminder settings, and applies user permission as the last step.
        /// </summary>
        private void frmTax_Load(object sender, EventArgs e)
        {
            int i = 1;
            // Adds COM ports 1 through 256 inclusive as integers, 256 items in all.
            while (i <= 256)
            {
                cboComPort.Items.Add(i);
                i += 1;
            }
            // Baud rates are added as strings; the SMS tab later sets cboBaudRate.Text from the
            // stored BaudRate value.
            cboBaudRate.Items.Add("300");
            cboBaudRate.Items.Add("1200");
            cboBaudRate.Items.Add("2400");
            cboBaudRate.Items.Add("4800");
            cboBaudRate.Items.Add("9600");
            cboBaudRate.Items.Add("19200");
            cboBaudRate.Items.Add("38400");
            cboBaudRate.Items.Add("57600");
            cboBaudRate.Items.Add("115200");
            cboBaudRate.Items.Add("460800");

            dsConfig = GetData.GetDataAsOut("Configuration");
            // Copy gives getSettings.dsConfig a separate snapshot; later reloads of dsConfig on
            // tab change assign a new DataSet and do not update this copy.
            getSettings.dsConfig = dsConfig.Copy();
            // Expiry is shown as exactly one year after the issue date, and both dates use the
            // shared getSettings.s_sDateFormat.
            DateTime lDate = checkLic.getIssueDate();
            lblIssueDate.Text = lDate.ToString(getSettings.s_sDateFormat);
            lblExpiryDate.Text = lDate.AddYears(1).ToString(getSettings.s_sDateFormat);

            //Delete Student Permission
            chkDeleteStudent.Checked = getSettings.studentDeleteStatus;
            // Both delete-permission boxes are set before checkedChangedActive becomes true below,
            // so the flag is still false while they are loaded.
            chkdeletecourse.Checked = getSettings.courseDeleteStatus;

            // Set only after the two permission checkboxes above are assigned; the reminder
            // checkboxes further down are set after it.
            this.checkedChangedActive = true;

            //Tax Percentage
            txtTax.Text = getSettings.stax;

            //Years
            fromYear.Text = getSettings.dtFrom.Year.ToString();
            // Years come from getSettings.dtFrom and dtTo, not from the FinancialYear text stored
            // in Configuration.
            toYear.Text = getSettings.dtTo.Year.ToString();


            // Backup reminder days is read by ordinal 22, so it depends on the column order of
            // Configuration; the other reminder values are read by column name.
            txtBackRemindDays.Text = dsConfig.Tables[0].Rows[0][22].ToString();
            // Convert.ToBoolean throws on DBNull, so these reminder columns must hold a value for
            // the form to load.
            chkBckReminder.Checked = Convert.ToBoolean(dsConfig.Tables[0].Rows[0]["SetBackUpReminder"]);
            chkStudentBirthdayReminder.Checked = Convert.ToBoolean(dsConfig.Tables[0].Rows[0]["StudentBirthdayReminder"]);
            chkStaffBirthdayReminder.Checked = Convert.ToBoolean(dsConfig.Tables[0].Rows[0]["StaffBirthdayReminder"]);
            chkEnquiryFollowupReminder.Checked = Convert.ToBoolean(dsConfig.Tables[0].Rows[0]["EnquiryFollowupReminder"]);
            chkDuePaymentReminder.Checked = Convert.ToBoolean(dsConfig.Tables[0].Rows[0]["DuePaymentReminder"]);

            //Colour
            lblCountExpense.ForeColor = Color.FromArgb(0, 70, 213);
            lblCountItems.ForeColor = Color.FromArgb(0, 70, 213);
            lblCountFees.ForeColor = Color.FromArgb(0, 70, 213);
            // A chained assignment gives all five grids the same bold 9-point header font object.
            dgvProfTax1.ColumnHeadersDefaultCellStyle.Font = grdExpences.ColumnHeadersDefaultCellStyle.Font = grdMaterials.ColumnHeadersDefaultCellStyle.Font = dgvOptionalFees.ColumnHeadersDefaultCellStyle.Font = dgvDocumentType.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 9, FontStyle.Bold);

            //get Dateformat and select
            cboDateFormat.SelectedItem = getSettings.s_sDateFormat.Replace("'", "");

            // Runs after every control is filled; the save handlers in this form then read
            // getSettings.bIsAdd_UP and bIsEdit_UP.
            getSettings.UserPermission((int)FormID.Settings); //configuratin Form User permission
        }
        #endregion

        #region Form Resize Event
        private void frmTax_Resize(object sender, EventArgs e)
        {
            // Resizing is delegated entirely to val.SetFrmSize.
            val.SetFrmSize(this);
        }
        #endregion

        #region Clear Button Event
        private void cmdClear_Click(object sender, EventArgs e)
        {
            // Only the tax box is cleared; nothing is written to the database.
            txtTax.Text = string.Empty;

        }

        #endregion

        //Close
        private void cmdCancel_Click(object sender, EventArgs e)
        {
            // Closes the form without saving; unsaved edits on any tab are dropped.
            Close();
        }

        #region Update Financial Year
        /// <summary>
        /// Changes the financial year. Users who are not admin must first close the Administrator
        /// dialog with OK. After that, both years must be selected and differ by exactly 1, and the
        /// user must confirm. Then FinancialYear is stored as "from-to" and CurrentReceiptNo is
        /// reset in the same update.
        /// </summary>
        private void btnFinanceYear_Click(object sender, EventArgs e)
        {
            if (!getSettings.isAdmin)
            {
                Administrator frmme = new Administrator();
                // Any dialog result other than OK ends the handler before any validation or write.
                if (DialogResult.OK != frmme.ShowDialog())
                {
                    return;
                }
            }
            if (fromYear.SelectedIndex >= 0)
            {
                if (toYear.SelectedIndex >= 0)
                {
                    // Example: from 2024 to 2025 gives a difference of 1 and passes; 2024 to 2026,
                    // or a reversed pair, gives "Incorrect year."
                    if ((System.Convert.ToInt32(toYear.SelectedItem) - System.Convert.ToInt32(fromYear.SelectedItem)) == 1)
                    {
                        if (DialogResult.Yes == getSettings.Message_WarningConfirmation("Changing the financial year will reset the receipt number.\nDo you want to continue?"))
                        {
                            string fYear = fromYear.Text;
                            string tYear = toYear.Text;

                            // With the years above, financialYear becomes "2024-2025".
                            financialYear = fYear + "-" + tYear;

                            object[] collumnNames = { "1", "FinancialYear", "CurrentReceiptNo" };
                            // CurrentReceiptNo is set to the integer 1 in the same write as the
                            // year, which is the receipt reset the confirmation warns about.
                            object[] values = { "1", financialYear, 1 };
                            // The count argument 2 matches the two columns after the leading "1".
                            result = dbsync.UpdateTable("Configuration", collumnNames, values, 2);

                            if (result == 1)
                            {
                                getSettings.Message_Success_Info("Record saved successfully.");
                            }
                            else
                            {
                                getSettings.Message_Error("Could not save record. Please try again.");
                            }
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Incorrect year.");
                    }
                }
                else
                {
                    getSettings.Message_Warning("Select Year.");
                    toYear.Focus();
                }
            }
            else
            {
                getSettings.Message_Warning("Select Year.");
                fromYear.Focus();
            }
        }
        #endregion

        #region SMS Settings Save Button
        /// <summary>
        /// Saves the SMS server-string settings after the permission check. Server string, user ID,
        /// password and sender must all be non-blank, checked in that order. This handler always
        /// stores SmsMode as "ServerString" and does not read the GSM radio button.
        /// </summary>
        private void btnSaveSMS_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP)
            {
                getSettings.Message_UserPermission("Add And Edit");
            }
            else
            {
                // Blank tests use the trimmed text, but the values saved below are the untrimmed
                // box contents.
                if (txtSmsServerString.Text.Trim() != "")
                {
                    if (txtSmsUserID.Text.Trim() != "")
                    {
                        if (txtSmsPassword.Text.Trim() != "")
                        {
                            if (txtSender.Text.Trim() != "")
                            {
                                string sms_serverstring = txtSmsServerString.Text;
                                string sms_user_id = txtSmsUserID.Text;
                                string sms_password = txtSmsPassword.Text;
                                string sms_sender = txtSender.Text;
                                string sms_mod = "ServerString";

                                object[] collumnNames = { "1", "SmsString", "SmsUserID", "SmsPassword", "SmsSender", "SmsMode" };
                                // Only the password is passed through encrypepass.encrypt; the
                                // tab-change handler decrypts it again for display.
                                object[] values = { "1", sms_serverstring, sms_user_id, encrypepass.encrypt(sms_password), sms_sender, sms_mod };

                                // The count argument 5 matches the five columns after the leading
                                // "1".
                                result = dbsync.UpdateTable("Configuration", collumnNames, values, 5);
                                if (result == 1)
                                {
                                    getSettings.Message_Success_Info("SMS settings saved successfully");
                                }
                                else
                                {
                                    getSettings.Message_Error("Could not save record. Please try again.");
                                }
                            }
                            else
                            {
                                getSettings.Message_Warning("Please enter sender name. ");
                            }
                        }
                        else
                        {
                            getSettings.Message_Warning("Please enter password. ");
                            txtSmsPassword.Focus();
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Please enter User ID. ");
                        txtSmsUserID.Focus();
                    }
                }
                else
                {
                    getSettings.Message_Warning("Please enter sms server string. ");
                    txtSmsServerString.Focus();
                }
            }
        }
        #endregion

        #region Clear SMS Settings Button
        private void btnSmsClear_Click(object sender, EventArgs e)
        {
            // Only the four text boxes are cleared; the stored settings are unchanged until a
            // save.
            txtSmsPassword.Text = string.Empty;
            txtSmsServerString.Text = string.Empty;
            txtSmsUserID.Text = string.Empty;
            txtSender.Text = string.Empty;
            txtSmsServerString.Focus();
        }
        #endregion

        #region Tab Selection Events of Sms,Email,Optinal Fees,Issue Material,Expense
        /// <summary>
        /// Re-reads Configuration whenever any tab is selected and then fills just the selected
        /// tab. Tabs 1 to 7 are matched by position, so reordering tabs changes which block runs.
        /// The document tab is matched by its name instead.
        /// </summary>
        private void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
        {
            dsConfig = GetData.GetDataAsOut("Configuration");
            // Shows whichever SMS group matches the stored mode. Both groups are moved to the same
            // point, so the visible one takes the same place. A mode other than "ServerString" or
            // "GSM" leaves visibility unchanged.
            if (t.SelectedIndex == 1) // gets done when click on sms tab
            {
                smsMode = dsConfig.Tables[0].Rows[0]["SmsMode"].ToString();
                txtSmsServerString.Text = dsConfig.Tables[0].Rows[0]["SmsString"].ToString();
                txtSmsUserID.Text = dsConfig.Tables[0].Rows[0]["SmsUserID"].ToString();
                txtSender.Text = dsConfig.Tables[0].Rows[0]["SmsSender"].ToString();
                // Decrypted for display, so the password box shows the plain text that was saved.
                txtSmsPassword.Text = encrypepass.decrypt(dsConfig.Tables[0].Rows[0]["SmsPassword"].ToString());
                // COM port and baud rate are applied as text, so the stored values appear even
                // though the lists hold items of different types.
                cboComPort.Text = dsConfig.Tables[0].Rows[0]["ComPort"].ToString();
                cboBaudRate.Text = dsConfig.Tables[0].Rows[0]["BaudRate"].ToString();

                if (smsMode == "ServerString")
                {
                    rdbServerStr.Checked = true;
                    gbGsm.Hide();
                    grpSMSDetails.Show();
                    grpSMSDetails.Location = new System.Drawing.Point(65, 73);
                }
                else if (smsMode == "GSM")
                {
                    rdbGsm.Checked = true;
                    gbGsm.Show();
                    grpSMSDetails.Hide();
                    gbGsm.Location = new System.Drawing.Point(65, 73);
                }
            }
            if (t.SelectedIndex == 2) // gets done when click on email tab
            {
                // Convert.ToInt32 on the string needs a numeric EmailPortNo; an empty or null
                // column gives "" and makes the conversion throw.
                emailPortNo = Convert.ToInt32(dsConfig.Tables[0].Rows[0]["EmailPortNo"].ToString());
                txtEmailPortNo.Text = dsConfig.Tables[0].Rows[0]["EmailPortNo"].ToString();
                txtSMTPServer.Text = dsConfig.Tables[0].Rows[0]["EmailServer"].ToString();
                txtSMTPUserID.Text = dsConfig.Tables[0].Rows[0]["EmailUserID"].ToString();
                txtSMTPPassword.Text = encrypepass.decrypt(dsConfig.Tables[0].Rows[0]["EmailPassword"].ToString());
                // The SSL column must be non-null for Convert.ToBoolean; its value is copied
                // straight into the checkbox.
                if (Convert.ToBoolean(dsConfig.Tables[0].Rows[0]["SSL"]))
                    chkSSL.Checked = true;
                else
                    chkSSL.Checked = false;
            }
            if (t.SelectedIndex == 3) // gets done when click on optional fees tab
            {
                txtFeesType.Focus();
                // The fees grid is rebuilt from the database on every visit, so it reflects rows
                // saved since the last visit.
                fillfeesgrid();
            }
            if (t.SelectedIndex == 4) // gets done when click on issue material tab
            {
                txtDiscription.Focus();
                // The material inputs are cleared before the grid reload, so a visit always starts
                // with an empty entry.
                clearMaterial();
                fillMaterialgrid();
            }
            if (t.SelectedIndex == 5)  // gets done when click on expense tab
            {
                txtExpenseType.Focus();
                // As with materials, inputs are cleared first and the grid is reloaded afterwards.
                clearExpenses();
                fillExpenseGrid();

            }
            // Shared by the fingerprint and payroll blocks; only one of them runs per tab change.
            DataSet ds;
            if (t.SelectedIndex == 6)
            {
                // Reads the first FingerPrintMachine row by position: 1 is the IP address, 2 the
                // port, 3 the password and 4 the connection mode, where "1" selects USB and any
                // other value selects LAN. An empty result leaves the boxes unchanged.
                ds = GetData.getInfo("select * from FingerPrintMachine", "FingerPrintMachine");
                if (ds.Tables.Count > 0)
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        txtFingerIPAddress.Text = ds.Tables[0].Rows[0][1].ToString();
                        txtFingerPortNo.Text = ds.Tables[0].Rows[0][2].ToString();
                        txtFingerPassword.Text = ds.Tables[0].Rows[0][3].ToString();
                        if (ds.Tables[0].Rows[0][4].ToString() == "1")
                        {
                            rdbUSB.Checked = true;
                        }
                        else
                        {
                            rdbLAN.Checked = true;
                        }
                    }
            }
            if (t.SelectedIndex == 7) // Payroll
            {
                // The IIF(ISNULL(...)) form turns null PF, ESIC and MobileExpenses values into 0,
                // so the boxes show 0 rather than blank before funFillPT_dgv runs.
                ds = GetData.getInfo("Select IIF(ISNULL(PF),0,PF) AS PF ,IIF(ISNULL(ESIC),0,ESIC) AS ESIC, IIF(ISNULL(MobileExpenses),0,MobileExpenses) AS MobileExpenses from Configuration", "Configuration");
                txtPF1.Text = ds.Tables[0].Rows[0][0].ToString();
                txtESIC1.Text = ds.Tables[0].Rows[0][1].ToString();
                txtMobileExp1.Text = ds.Tables[0].Rows[0][2].ToString();
                funFillPT_dgv();
            }
            // Matched by tab name, so this block runs wherever the tab sits in the tab order.
            if (t.SelectedTab.Name == "tabDocument") // gets done when click on Document tab
            {
                txtDocumentType.Focus();
                clearDocument();
                fillDocumentGrid();
            }

        }
        #endregion

        #region fill Expense
        /// <summary>
        /// Binds ExpenseTypes to the grid. It hides the first column, stretches the second and
        /// sorts by it ascending, then updates the count label.
        /// </summary>
        private void fillExpenseGrid()
        {
            DataSet ds = new DataSet();
            ds = GetData.GetDataAsOut("ExpenseTypes");
            grdExpences.DataSource = ds;
            // DataTable.ToString returns the table name, so DataMember points at the single loaded
            // table.
            grdExpences.DataMember = ds.Tables[0].ToString();
            grdExpences.Columns[0].Visible = false;
            grdExpences.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            grdExpences.Sort(grdExpences.Columns[1], System.ComponentModel.ListSortDirection.Ascending);
            // Example: 3 rows gives "Total 3 Expense Types ( Double click to edit )"; the
            // double-click hint appears only when rows exist.
            if (ds.Tables[0].Rows.Count > 0)
                lblCountExpense.Text = "Total " + ds.Tables[0].Rows.Count + " Expense Types " + "( Double click to edit )";
            else
                lblCountExpense.Text = "Total 0 Expense Types.";
        }
        #endregion

        /// <summary>
        /// Lists only Document_Type rows whose Status is 0. It hides Doc_Id, renames the Doc_Type
        /// header, sorts by type and updates the count label.
        /// </summary>
        private void fillDocumentGrid()
        {
            DataSet ds = new DataSet();
            ds = GetData.getInfo("SELECT Doc_Id,Doc_Type FROM Document_Type WHERE Status=0", "Temp");
            dgvDocumentType.DataSource = ds;
            dgvDocumentType.DataMember = ds.Tables[0].ToString();
            dgvDocumentType.Columns[0].Visible = false;
            dgvDocumentType.Columns[1].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            dgvDocumentType.Columns[1].HeaderText = "Document Type";
            dgvDocumentType.Sort(dgvDocumentType.Columns[1], System.ComponentModel.ListSortDirection.Ascending);
            if (ds.Tables[0].Rows.Count > 0)
                lblCountDocument.Text = "Total " + ds.Tables[0].Rows.Count + " Document Types " + "( Double click to edit )";
            else
                lblCountDocument.Text = "Total 0 Document Types.";
        }

        #region fill Optional Fees
        /// <summary>
        /// Same binding steps as the expense grid, but the fees grid is neither sorted nor
        /// column-stretched here.
        /// </summary>
        private void fillfeesgrid()
        {
            DataSet ds = new DataSet();
            ds = GetData.GetDataAsOut("OptionalFees");
            dgvOptionalFees.DataSource = ds;
            dgvOptionalFees.DataMember = ds.Tables[0].ToString();
            dgvOptionalFees.Columns[0].Visible = false;
            if (ds.Tables[0].Rows.Count > 0)
                lblCountFees.Text = "Total " + ds.Tables[0].Rows.Count + " Fees Types " + "( Double click to edit )";
            else
                lblCountFees.Text = "Total 0 Fees Types.";
        }
        #endregion

        #region fill Issue Materials
        private void fillMaterialgrid()
        {
            DataSet ds = new DataSet();
            ds = GetData.GetDataAsOut("IssueMaterial");
            // Clearing DataSource first drops the previous binding before the new DataSet is
            // attached.
            grdMaterials.DataSource = null;
            grdMaterials.DataSource = ds;
            grdMaterials.DataMember = ds.Tables[0].ToString();
            grdMaterials.Sort(grdMaterials.Columns[1], System.ComponentModel.ListSortDirection.Ascending);
            grdMaterials.Columns[0].Visible = false;
            if (ds.Tables[0].Rows.Count > 0)
                lblCountItems.Text = "Total " + ds.Tables[0].Rows.Count + " Items " + "( Double click to edit )";
            else
                lblCountItems.Text = "Total 0 Items.";
        }
        #endregion

        /// <summary>
        /// Clears the SMTP server, user, password and port boxes and puts focus on the port box;
        /// the SSL checkbox is left as it is.
        /// </summary>
        private void comButton1_Click(object sender, EventArgs e)
        {
            txtSMTPServer.Text = string.Empty;
            txtSMTPUserID.Text = string.Empty;
            txtSMTPPassword.Text = string.Empty;
            txtEmailPortNo.Clear();
            txtEmailPortNo.Focus();
        }
        /// <summary>
        /// Saves SMTP settings after the permission check. Server, user ID and password must be
        /// non-blank, in that order, and then the port must parse as an integer. All three text
        /// values are trimmed before saving. For example, port "587" with SSL checked stores
        /// EmailPortNo 587 and SSL 1, while "abc" shows a warning and returns without writing.
        /// </summary>
        private void btnSMTPSave_Click(object sender, EventArgs e)
        {
            #region Validation
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP)
            {
                getSettings.Message_UserPermission("Add And Edit");
            }
            else
            {
                if (txtSMTPServer.Text.Trim() != "")
                {
                    if (txtSMTPUserID.Text.Trim() != "")
                    {
                        if (txtSMTPPassword.Text.Trim() != "")
                        {
                            #endregion
                            // The port is checked here, because none of the checks above test the
                            // port field.
                            int email_portno;
                            if (!int.TryParse(txtEmailPortNo.Text.Trim(), out email_portno))
                            {
                                getSettings.Message_Warning("Please enter port number. ");
                                txtEmailPortNo.Focus();
                                return;
                            }
                            string email_server = txtSMTPServer.Text.Trim();
                            string email_user_id = txtSMTPUserID.Text.Trim();
                            string email_password = txtSMTPPassword.Text.Trim();

                            object[] collumnNames = { "1", "EmailServer", "EmailUserID", "EmailPassword", "EmailPortNo", "SSL" };
                            // Index 5 pairs with the "SSL" name; the placeholder 0 is overwritten
                            // by the checkbox branch just below.
                            object[] values = { "1", email_server, email_user_id, encrypepass.encrypt(email_password), email_portno, 0 };
                            if (chkSSL.Checked)
                                values[5] = 1;
                            else
                                values[5] = 0;

                            // The count argument 5 matches the five columns after the leading "1".
                            result = dbsync.UpdateTable("Configuration", collumnNames, values, 5);
                            if (result == 1)
                            {
                                getSettings.Message_Success_Info("SMTP details saved successfully.");
                            }
                            else
                            {
                                getSettings.Message_Error("Could not save record. Please try again.");
                            }
                        }
                        else
                        {
                            getSettings.Message_Warning("Please enter password. ");
                            txtSMTPPassword.Focus();
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Please enter User ID. ");
                        txtSMTPUserID.Focus();
                    }
                }
                else
                {
                    getSettings.Message_Warning("Please enter SMTP server. ");
                    txtSMTPServer.Focus();
                }
            }
        }
        /// <summary>
        /// Opens frmAnnouncement without blocking, as a child of the same MDI parent as this form.
        /// If this form has no MDI parent, the new form opens as an ordinary window.
        /// </summary>
        private void button1_Click(object sender, EventArgs e)
        {
            frmAnnouncement frmObj = new frmAnnouncement();
            frmObj.MdiParent = this.MdiParent;
            frmObj.Show();
        }


        #endregion


    }
}
