/*
 * Lists students whose latest followup call is marked interested within a date range, then prints
 * that list as a report or sends each listed student an SMS or email. View queries the followup
 * and student tables, joins them in memory into a grid sorted by name, and keeps the raw tables in
 * a report data set. Print and Send stay disabled until a View finds rows. Print and the email
 * path both end in one BackgroundWorker completion handler, which the task field steers. The
 * Volume namespace returns a drive's volume serial as decimal text, and falls back to a hash of
 * machine id files where kernel32 cannot be loaded.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Reports.ReportsForm;
using System.Collections;
using VELLENO.Reports.RptReports;
using VELLENO.Forms;

namespace VELLENO.Forms
{
    public class InterestedStudentsFollowup : Form
    {
        #region Declarations
        private IContainer components = null;
        private string instituteName = "";
        private string strmessage = "";

        VELLENO.Class.Validation val = new Validation();
        VELLENO.Class.clsGetData GetData = new clsGetData();
        ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        /// <summary>
        /// Result of the latest sendEmail call in the email loop: 1 is counted as sent, 2 as
        /// unsent, and anything else stops the loop.
        /// </summary>
        int status = 0;
        Class.SendEmails clsMails = new SendEmails();
        Class.CreateSMS clssms = new CreateSMS();
        string statusids = "";
        Uri smsUri;
        /// <summary>
        /// Either "send" or "print"; it is set before a worker starts and is read by worker_DoWork
        /// and worker_RunWorkerCompleted to pick their branch.
        /// </summary>
        string task = "send";
        string studIds = "0";
        string studID = "0";

        /// <summary>
        /// Report data rebuilt by each View: the Configuration table, the raw followup query result
        /// and the matching StudentReg rows, in that order. Print binds the report to it.
        /// </summary>
        private DataSet repds;
        processing process;
        BackgroundWorker worker;
        /// <summary>
        /// Handed to the SMS helper as its send-to list before each SMS is sent.
        /// </summary>
        ArrayList alSendsmsto = new ArrayList();
        /// <summary>
        /// Set by the email loop and read later by the completion handler to choose between the
        /// summary and the error message.
        /// </summary>
        bool sentemail = false;
        string sEmailMessage = "";
        /// <summary>
        /// Set by the date pickers' ValueChanged handlers just before they call funRestrDt:
        /// "todate" marks a From change and an empty string marks a To change.
        /// </summary>
        string strRestrictDt = "";
        private DateTime restrictDt;
        #endregion

        private VELLENO.UserComponents.ComButton cmdShow;
        private System.Windows.Forms.RadioButton rdbAll;
        private VELLENO.UserComponents.ComButton btnCancel;
        private System.Windows.Forms.RadioButton rdbunproductive;
        private System.Windows.Forms.RadioButton rdbProductive;
        private System.Windows.Forms.GroupBox groupBox1;
        private VELLENO.UserComponents.ClsGridControl grdInterestedStudents;
        private System.Windows.Forms.Label label39;
        private System.Windows.Forms.DateTimePicker dtEnquiryFrom;
        private System.Windows.Forms.Label label38;
        private System.Windows.Forms.DateTimePicker dtEnquiryTo;
        private VELLENO.UserComponents.ComButton comButton1;
        private System.Windows.Forms.WebBrowser webBrowser1;
        private System.Windows.Forms.GroupBox gbSendOption;
        private VELLENO.UserComponents.clsAlphaNumTbx txtSubject;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.RadioButton rdbBySms;
        private System.Windows.Forms.RadioButton rdbByEmail;
        private VELLENO.UserComponents.ComButton btnSendSms;
        private VELLENO.UserComponents.clsAlphaNumTbx txtMessage;
        private System.Windows.Forms.Label label3;
        private VELLENO.UserComponents.ComButton comButton2;
        private VELLENO.UserComponents.ComButton btnPrint;
        private System.Windows.Forms.Label lblSendingStatus;
        private System.Windows.Forms.Label lblCharCount;

        public InterestedStudentsFollowup()
        {
            InitializeComponent();
        }

        private void InterestedStudentsFollowup_Load(object sender, EventArgs e)
        {
            // Gives the send-to list its single entry, "Contact".
            alSendsmsto.Add("Contact");
            dtEnquiryFrom.Format = DateTimePickerFormat.Custom;
            dtEnquiryFrom.CustomFormat = Class.getSettings.s_sDateFormat;

            dtEnquiryTo.Format = DateTimePickerFormat.Custom;
            dtEnquiryTo.CustomFormat = Class.getSettings.s_sDateFormat;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void InterestedStudentsFollowup_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void cmdShow_Click(object sender, EventArgs e)
        {
            // Only the date parts are compared, so equal days with different times pass.
            if (dtEnquiryFrom.Value.Date > dtEnquiryTo.Value.Date)
            {
                Class.getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                return;
            }
            statusids = "";
            string instituteNames = "";
            repds = new DataSet();
            // The Configuration row becomes the first table of repds.
            ds = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());

            // For each student whose newest followup (highest CallId) is marked interested and
            // whose call date, with the time stripped by DateValue, lies in the range, this
            // selects the call ID, student ID, call date, a remarks subquery and the caller. Dates
            // go in as text from get_set_Date_MMddyyyy between # delimiters. Later code reads
            // these columns by position, so their order matters.
            string mySql = "SELECT b.CallID,b.StudId,b.CallDate,(SELECT Top 1 c.Remarks ";
                    mySql += "FROM FollowupDetails c WHERE b.Interested=true AND ";
            mySql += "c.CallID = b.CallID ORDER By c.CallDate,c.CallId DESC) AS ";
            mySql += "Remarks,b.CalledBy FROM FollowupDetails b INNER JOIN StudentReg a ";
            mySql += "ON b.StudID = a.StudID WHERE Interested=true AND  DateValue";
            mySql += "(b.CallDate) BETWEEN #" + Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryFrom.Value.Date) + "# AND #";          
            mySql += Class.getSettings.get_set_Date_MMddyyyy(dtEnquiryTo.Value.Date) + "# AND CallId=(SELECT Max(c.CallId) FROM ";
            mySql += "FollowupDetails c WHERE c.StudId=a.StudId) GROUP BY b.StudId,a.StudId,";
            mySql += "a.FName, a.LName,a.Contact,b.CallDate,b.Interested,b.CalledBy,b.CallId";
                   

            ds = this.GetData.getInfo(mySql, "FollowupDetails");

            // The list starts with "0" so it is never empty; every ID is preceded by a comma, so
            // "0" plus IDs 5 and 9 gives "0,5,9".
            studIds = "0";

            // On an empty result repds holds only the Configuration table, so Print and Send are
            // turned off.
            if (ds.Tables[0].Rows.Count == 0)
            {
                Class.getSettings.Message_Warning("No followup details found for given criteria.");
                btnPrint.Enabled = btnSendSms.Enabled = false;
            }
            else
            {
                btnPrint.Enabled = btnSendSms.Enabled = true;
                for (int k = 0; k < ds.Tables[0].Rows.Count; k++)
                {
                    studIds += "," + ds.Tables[0].Rows[k][1].ToString();
                    instituteNames += ds.Tables[0].Rows[k][4].ToString() + ",";
                }

                repds.Tables.Add(ds.Tables[0].Copy());

                // Fetches name and contact for the listed students only; the leading "0" keeps the
                // IN list from being empty.
                DataSet ds1 = GetData.getInfo("select StudID, FName, LName, Contact from StudentReg where StudID IN (" + studIds + ")", "StudentReg");
                repds.Tables.Add(ds1.Tables[0].Copy());
                Hashtable stud = new Hashtable();
                Hashtable phone = new Hashtable();

                // Hashtable.Add throws on a repeated key, so this relies on one StudentReg row per
                // StudID.
                foreach (DataRow dr in ds1.Tables[0].Rows)
                {
                    stud.Add(dr[0], dr[1].ToString() + " " + dr[2].ToString());
                    phone.Add(dr[0], dr[3].ToString());
                }
                // The grid's table has StudID, call date, name, phone and remarks, with one row
                // per followup row.
                DataTable dt = new DataTable();
                dt.TableName = "FollowupDetails";
                dt.Columns.Add("StudID", Type.GetType("System.Int32"));
                dt.Columns.Add("CallDate", Type.GetType("System.DateTime"));
                dt.Columns.Add("StudentName", Type.GetType("System.String"));
                dt.Columns.Add("Phone", Type.GetType("System.String"));
                dt.Columns.Add("Remarks", Type.GetType("System.String"));

                foreach (DataRow dr in ds.Tables[0].Rows)
                {
                    DataRow newrow = dt.NewRow();
                    // Followup columns 1, 2 and 3 (StudId, CallDate, Remarks) fill StudID,
                    // CallDate and Remarks; name and phone come from the two lookups keyed by
                    // StudId.
                    newrow[0] = dr[1];
                    newrow[1] = dr[2];
                    newrow[2] = stud[dr[1]];
                    newrow[3] = phone[dr[1]];
                    newrow[4] = dr[3];                   
                    dt.Rows.Add(newrow);
                }
                // Sorting through a DataView and ToTable produces a new table in name order, and
                // the grid binds to that copy rather than to dt.
                DataView dv = new DataView(dt);
                dv.Sort = "StudentName ASC";
                DataSet ds2 = new DataSet();
                ds2.Tables.Add(dv.ToTable());

                grdInterestedStudents.DataSource = ds2.Tables[0];

                // Column 0 is StudID. It is hidden, but both send paths read each student's ID
                // from it.
                grdInterestedStudents.Columns[0].Visible = false;
                grdInterestedStudents.Columns[1].HeaderText = "Call date and time";
                grdInterestedStudents.Columns[1].DefaultCellStyle.Format = Class.getSettings.s_sDateFormat + " hh:mm tt";
            }
        }

        private void rdbBySms_CheckedChanged(object sender, EventArgs e)
        {
            // Runs for both check and uncheck; the count returns to "*" until the message is
            // edited again, and the subject is shown only in email mode.
            this.lblCharCount.Text = "*";
            if (rdbBySms.Checked)
            {
                label5.Visible =false ;
                txtSubject.Visible = false;
            }
            else
            {
                label5.Visible = true;
                txtSubject.Visible = true;
            }
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            // The [Institute] placeholder is replaced with the configured institute name at send
            // time.
            txtMessage.Text = "Batches starting soon. Please contact [Institute]";
        }

        private void btnSendSms_Click(object sender, EventArgs e)
        {
            // Loads instituteName first, because both send paths substitute it for "[Institute]".
            GetConfiguration();
            string selectedStudID = "0";
            string sURL = "";
            string stmessage = "";
            string sreply = "";
            int i;
            task = "send";
            for (i = 0; i < grdInterestedStudents.Rows.Count; i++)
            {
                selectedStudID = selectedStudID + grdInterestedStudents.Rows[i].Cells[0].Value.ToString() + ",";
       
            }

            // Holds the IDs already handled in this send, so a student who appears in several grid
            // rows gets one message.
            ArrayList al = new ArrayList();
            if (rdbBySms.Checked == true)
            {
                String[] smsdata;
                // Indexed by grid row, so a skipped duplicate row or a mode that sends nothing
                // leaves a null entry.
                smsdata = new string[grdInterestedStudents.Rows.Count];

                int count = 0;
                for (i = 0; i < grdInterestedStudents.Rows.Count; i++)
                {

                    if (al.Contains(grdInterestedStudents.Rows[i].Cells[0].Value.ToString()))
                        continue;
                    else
                    {
                        clssms.alSendTo = this.alSendsmsto;
                        stmessage = txtMessage.Text.Trim();
                        stmessage = stmessage.Replace("[Institute]", instituteName);

                        al.Add(grdInterestedStudents.Rows[i].Cells[0].Value.ToString());
                        String studID = grdInterestedStudents.Rows[i].Cells[0].Value.ToString();
                        // An smsmode other than these two sends nothing for the row, yet the log
                        // call after the loop still runs.
                        if (clssms.smsmode == "ServerString")
                        {
                            // The student ID from column 0 is passed as the recipient; the helper
                            // returns the request URL and receives count by ref.
                            sURL = clssms.sendsms(grdInterestedStudents.Rows[i].Cells[0].Value.ToString(), stmessage, ref count);
                            sreply = clssms.SendSMSBulk(sURL);
                            // If one message fails, the loop stops at once after logging the
                            // messages already sent.
                            if (sreply == "ERROR")
                            {
                                clssms.Insert_SMSDetails(smsdata, clssms.smsmode, "Followup");
                                Class.getSettings.Message_Error("Could not send message. Please check your internet connection Or Invalid URL.");
                                lblSendingStatus.Text = "";
                                return;
                            }
                            else
                            {
                                // Each successful send is recorded as the request URL plus the
                                // student ID.
                                smsdata[i] = sURL + "&stud_id=" + studID;
                            }
                        }
                        else if (clssms.smsmode == "GSM")
                        {
                            // A phone failure returns without writing any log, unlike the gateway
                            // path.
                            bool Created = clssms.sendGsmSms(stmessage, grdInterestedStudents.Rows[i].Cells[0].Value.ToString());
                            if (Created == false)
                            {
                                Class.getSettings.Message_Error("Could not connect to the phone");
                                return;
                            }
                            smsdata[i] = "text=" + stmessage + "&stud_id=" + studID;
                        }
                    }
                }
                // Apart from a gateway error, the log is written only after the loop finishes
                // without an early return.
                bool isInserted = clssms.Insert_SMSDetails(smsdata, clssms.smsmode, "Followup");
                // Success is announced only when logging returns true; a false result shows
                // nothing.
                if (isInserted == true)
                    Class.getSettings.Message_Success_Info("Message sent successfully");
            }
            else if (rdbByEmail.Checked == true)
            {

                worker = new BackgroundWorker();
                sentemail = false;
                int sentEmails = 0;
                int i1 = 0;
                int notsentEmails = 0;

                // An empty subject returns silently, with no message to the user.
                if (txtSubject.Text.Trim() == "")
                    return;

                for (i = 0; i < grdInterestedStudents.Rows.Count; i++)
                {
                    stmessage = txtMessage.Text.Trim();
                    stmessage = stmessage.Replace("[Institute]", instituteName);
                    // Reads the hidden StudID cell as text, and rows that read "0" are skipped.
                    selectedStudID = grdInterestedStudents.Rows[i].Cells[0].FormattedValue.ToString();

                    if (selectedStudID != "0")
                    {
                        status = this.clsMails.sendEmail(selectedStudID.TrimEnd(','), stmessage, txtSubject.Text.Trim(), "");

                        i1++;
                        // Statuses 1, 2, 1 give i1 3, sentEmails 2, notsentEmails 1 and sentemail
                        // true. Any status other than 1 or 2 sets sentemail false and stops the
                        // loop, so the completion handler shows the error even after earlier
                        // emails went out.
                        if (status == 1)
                        {
                            sentemail = true;
                            sentEmails++;
                        }
                        else if (status == 2)
                        {
                            notsentEmails++;
                        }
                        else
                        {
                            sentemail = false;
                            break;
                        }
                    
                    }
                }
                sEmailMessage = "Total Recipents " + i1 + " , Sent Emails " + sentEmails + ", Unsent Emails " + notsentEmails;
                // No DoWork handler is attached on this path, so the worker finishes at once and
                // the completion handler, with task "send", shows the result.
                worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                worker.RunWorkerAsync();
            }
        }

        /// <summary>
        /// Reads the first column of the first Configuration row into instituteName; with no rows
        /// the previous value stays, which is "" at first.
        /// </summary>
        private void GetConfiguration()
        {
            DataSet dsCon = new DataSet();
            dsCon = this.GetData.GetDataAsOut("Configuration");

            if (dsCon.Tables[0].Rows.Count > 0)
            {
                instituteName = dsCon.Tables[0].Rows[0][0].ToString();
            }
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            // The report is built on a worker thread while the processing dialog blocks the form;
            // the completion handler closes the dialog and shows the receipt form.
            process = new processing();
            // The receipt form is created on the UI thread, and the worker only attaches the
            // report to it.
            obj.studReceipt = new frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            task = "print";
            worker = new BackgroundWorker();
            worker.DoWork += new DoWorkEventHandler(worker_DoWork);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            worker.RunWorkerAsync();
            process.ShowDialog();
            process.Dispose();

        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Shows the HTML body of whatever page the hidden browser finishes loading as an info
        /// message.
        /// </summary>
        private void webBrowser1_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            string pageText = webBrowser1.Document.Body.InnerHtml;
            Class.getSettings.Message_Success_Info("Response from SMS service provider. \n" + pageText);
        }

        #region BackgroundWorker Methods
          /// <summary>
          /// Runs on the worker thread. For print it builds the report from repds as filled by the
          /// last View, and sets the logo table as the data of its Images table.
          /// </summary>
          void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            if (task == "print")
            {
                VELLENO.Reports.RptReports.InterestedStudentsFollowup rpt = new VELLENO.Reports.RptReports.InterestedStudentsFollowup();
                rpt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                rpt.SetDataSource(repds);
                obj.studReceipt.crystalReport = rpt;
            }
        }

        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            GlobalClass.showProcess = false;
            // For send it reports on sentemail. Otherwise, for print, it closes the processing
            // dialog, which lets ShowDialog in btnPrint_Click return, and shows the report form.
            if (task == "send")
            {
                if (sentemail == true)
                {
                    Class.getSettings.Message_Success_Info(sEmailMessage);
                }
                else
                    Class.getSettings.Message_Error("Could not send emails. Please check your internet connection or verify that you are using valid smtp settings.");
            }
            else
            {
                process.Close();
                obj.studReceipt.Show();
            }
        }

        #endregion

        /// <summary>
        /// Moves a just-changed picker back to today when its date is in the future. From is reset
        /// for any date after today, and To only when it is more than 12 months after today: a To
        /// date 13 months ahead is reset, one 3 months ahead stays. The reset fires ValueChanged
        /// again, but today is not after today, so that second call changes nothing.
        /// </summary>
        public void funRestrDt()
        {
            DateTime frmDt;
            DateTime toDt, currDt;

            frmDt = restrictDt;
            currDt = DateTime.Now;

            if (frmDt > currDt.Date)
            {
                if (strRestrictDt == "todate")
                {
                    dtEnquiryFrom.Value = DateTime.Now.Date;
                    dtEnquiryFrom.Focus();
                }
                else
                {
                    toDt = restrictDt;
                    currDt = DateTime.Now;
                    currDt = currDt.Date;

                    if (toDt > currDt.AddMonths(12))
                    {
                        dtEnquiryTo.Value = DateTime.Now.Date;
                        dtEnquiryTo.Focus();
                    }
                }
            }
        }

        /// <summary>
        /// restrictDt and the flag must be set before funRestrDt runs, because it reads only these
        /// fields.
        /// </summary>
        private void dtEnquiryFrom_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dtEnquiryFrom.Value.Date;
            strRestrictDt = "todate";
            funRestrDt();
        }

        private void dtEnquiryTo_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dtEnquiryTo.Value.Date;
            strRestrictDt = "";
            funRestrDt();
        }

        private void txtMessage_TextChanged(object sender, EventArgs e)
        {
            if (this.rdbBySms.Checked)
            {
                // SMS mode raises the designer's 250-character limit to 600, and nothing sets it
                // back when email is chosen.
                txtMessage.MaxLength = 600;
                this.lblCharCount.Text   = CreateSMS.smsCharCount(this.txtMessage.Text);
            }
            else
                this.lblCharCount.Text = "*";
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer layout. The form starts with SMS checked so the subject is hidden, with Send
        /// and Print disabled, with the All, Productive and Unproductive buttons and the browser
        /// hidden, and with the message box holding the default text.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.rdbAll = new System.Windows.Forms.RadioButton();
            this.rdbunproductive = new System.Windows.Forms.RadioButton();
            this.rdbProductive = new System.Windows.Forms.RadioButton();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label39 = new System.Windows.Forms.Label();
            this.dtEnquiryFrom = new System.Windows.Forms.DateTimePicker();
            this.label38 = new System.Windows.Forms.Label();
            this.dtEnquiryTo = new System.Windows.Forms.DateTimePicker();
            this.cmdShow = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCancel = new VELLENO.UserComponents.ComButton(this.components);
            this.webBrowser1 = new System.Windows.Forms.WebBrowser();
            this.gbSendOption = new System.Windows.Forms.GroupBox();
            this.txtSubject = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.rdbBySms = new System.Windows.Forms.RadioButton();
            this.rdbByEmail = new System.Windows.Forms.RadioButton();
            this.label3 = new System.Windows.Forms.Label();
            this.lblSendingStatus = new System.Windows.Forms.Label();
            this.lblCharCount = new System.Windows.Forms.Label();
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSendSms = new VELLENO.UserComponents.ComButton(this.components);
            this.txtMessage = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.comButton2 = new VELLENO.UserComponents.ComButton(this.components);
            this.btnPrint = new VELLENO.UserComponents.ComButton(this.components);
            this.grdInterestedStudents = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.groupBox1.SuspendLayout();
            this.gbSendOption.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdInterestedStudents)).BeginInit();
            this.SuspendLayout();
            // 
            // rdbAll
            // 
            this.rdbAll.AutoSize = true;
            this.rdbAll.Checked = true;
            this.rdbAll.Location = new System.Drawing.Point(96, 78);
            this.rdbAll.Name = "rdbAll";
            this.rdbAll.Size = new System.Drawing.Size(36, 17);
            this.rdbAll.TabIndex = 63;
            this.rdbAll.TabStop = true;
            this.rdbAll.Text = "All";
            this.rdbAll.UseVisualStyleBackColor = true;
            this.rdbAll.Visible = false;
            // 
            // rdbunproductive
            // 
            this.rdbunproductive.AutoSize = true;
            this.rdbunproductive.Location = new System.Drawing.Point(220, 78);
            this.rdbunproductive.Name = "rdbunproductive";
            this.rdbunproductive.Size = new System.Drawing.Size(89, 17);
            this.rdbunproductive.TabIndex = 61;
            this.rdbunproductive.Text = "Unproductive";
            this.rdbunproductive.UseVisualStyleBackColor = true;
            this.rdbunproductive.Visible = false;
            // 
            // rdbProductive
            // 
            this.rdbProductive.AutoSize = true;
            this.rdbProductive.Location = new System.Drawing.Point(138, 78);
            this.rdbProductive.Name = "rdbProductive";
            this.rdbProductive.Size = new System.Drawing.Size(76, 17);
            this.rdbProductive.TabIndex = 60;
            this.rdbProductive.Text = "Productive";
            this.rdbProductive.UseVisualStyleBackColor = true;
            this.rdbProductive.Visible = false;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.label39);
            this.groupBox1.Controls.Add(this.dtEnquiryFrom);
            this.groupBox1.Controls.Add(this.label38);
            this.groupBox1.Controls.Add(this.dtEnquiryTo);
            this.groupBox1.Controls.Add(this.cmdShow);
            this.groupBox1.Controls.Add(this.rdbProductive);
            this.groupBox1.Controls.Add(this.rdbAll);
            this.groupBox1.Controls.Add(this.rdbunproductive);
            this.groupBox1.Controls.Add(this.btnCancel);
            this.groupBox1.Location = new System.Drawing.Point(45, 30);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(405, 138);
            this.groupBox1.TabIndex = 65;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Interested students followup report";
            // 
            // label39
            // 
            this.label39.Location = new System.Drawing.Point(16, 36);
            this.label39.Name = "label39";
            this.label39.Size = new System.Drawing.Size(62, 13);
            this.label39.TabIndex = 67;
            this.label39.Text = "From Date :";
            // 
            // dtEnquiryFrom
            // 
            this.dtEnquiryFrom.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtEnquiryFrom.Location = new System.Drawing.Point(84, 35);
            this.dtEnquiryFrom.Name = "dtEnquiryFrom";
            this.dtEnquiryFrom.Size = new System.Drawing.Size(110, 20);
            this.dtEnquiryFrom.TabIndex = 65;
            this.dtEnquiryFrom.ValueChanged += new System.EventHandler(this.dtEnquiryFrom_ValueChanged);
            // 
            // label38
            // 
            this.label38.Location = new System.Drawing.Point(217, 39);
            this.label38.Name = "label38";
            this.label38.Size = new System.Drawing.Size(52, 13);
            this.label38.TabIndex = 68;
            this.label38.Text = "To Date :";
            // 
            // dtEnquiryTo
            // 
            this.dtEnquiryTo.Format = System.Windows.Forms.DateTimePickerFormat.Short;
            this.dtEnquiryTo.Location = new System.Drawing.Point(283, 35);
            this.dtEnquiryTo.Name = "dtEnquiryTo";
            this.dtEnquiryTo.Size = new System.Drawing.Size(110, 20);
            this.dtEnquiryTo.TabIndex = 66;
            this.dtEnquiryTo.ValueChanged += new System.EventHandler(this.dtEnquiryTo_ValueChanged);
            // 
            // cmdShow
            // 
            this.cmdShow.Location = new System.Drawing.Point(142, 101);
            this.cmdShow.Name = "cmdShow";
            this.cmdShow.Size = new System.Drawing.Size(63, 25);
            this.cmdShow.TabIndex = 64;
            this.cmdShow.Text = "View";
            this.cmdShow.UseVisualStyleBackColor = true;
            this.cmdShow.Click += new System.EventHandler(this.cmdShow_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(220, 101);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(57, 25);
            this.btnCancel.TabIndex = 62;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // webBrowser1
            // 
            this.webBrowser1.Location = new System.Drawing.Point(412, 355);
            this.webBrowser1.MinimumSize = new System.Drawing.Size(20, 20);
            this.webBrowser1.Name = "webBrowser1";
            this.webBrowser1.Size = new System.Drawing.Size(20, 20);
            this.webBrowser1.TabIndex = 73;
            this.webBrowser1.Visible = false;
            this.webBrowser1.DocumentCompleted += new System.Windows.Forms.WebBrowserDocumentCompletedEventHandler(this.webBrowser1_DocumentCompleted);
            // 
            // gbSendOption
            // 
            this.gbSendOption.Controls.Add(this.txtSubject);
            this.gbSendOption.Controls.Add(this.label5);
            this.gbSendOption.Controls.Add(this.rdbBySms);
            this.gbSendOption.Controls.Add(this.rdbByEmail);
            this.gbSendOption.Location = new System.Drawing.Point(45, 280);
            this.gbSendOption.Name = "gbSendOption";
            this.gbSendOption.Size = new System.Drawing.Size(350, 72);
            this.gbSendOption.TabIndex = 72;
            this.gbSendOption.TabStop = false;
            this.gbSendOption.Text = "Send Option";
            // 
            // txtSubject
            // 
            this.txtSubject.Location = new System.Drawing.Point(119, 42);
            this.txtSubject.Name = "txtSubject";
            this.txtSubject.Size = new System.Drawing.Size(225, 20);
            this.txtSubject.TabIndex = 19;
            this.txtSubject.Visible = false;
            // 
            // label5
            // 
            this.label5.Location = new System.Drawing.Point(72, 44);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(49, 13);
            this.label5.TabIndex = 18;
            this.label5.Text = "Subject :";
            this.label5.Visible = false;
            // 
            // rdbBySms
            // 
            this.rdbBySms.AutoSize = true;
            this.rdbBySms.Checked = true;
            this.rdbBySms.Location = new System.Drawing.Point(17, 19);
            this.rdbBySms.Name = "rdbBySms";
            this.rdbBySms.Size = new System.Drawing.Size(48, 17);
            this.rdbBySms.TabIndex = 16;
            this.rdbBySms.TabStop = true;
            this.rdbBySms.Text = "SMS";
            this.rdbBySms.UseVisualStyleBackColor = true;
            this.rdbBySms.CheckedChanged += new System.EventHandler(this.rdbBySms_CheckedChanged);
            // 
            // rdbByEmail
            // 
            this.rdbByEmail.AutoSize = true;
            this.rdbByEmail.Location = new System.Drawing.Point(17, 42);
            this.rdbByEmail.Name = "rdbByEmail";
            this.rdbByEmail.Size = new System.Drawing.Size(50, 17);
            this.rdbByEmail.TabIndex = 17;
            this.rdbByEmail.Text = "eMail";
            this.rdbByEmail.UseVisualStyleBackColor = true;
            // 
            // label3
            // 
            this.label3.Location = new System.Drawing.Point(42, 355);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(56, 13);
            this.label3.TabIndex = 69;
            this.label3.Text = "Message :";
            // 
            // lblSendingStatus
            // 
            this.lblSendingStatus.AutoSize = true;
            this.lblSendingStatus.ForeColor = System.Drawing.Color.Red;
            this.lblSendingStatus.Location = new System.Drawing.Point(42, 434);
            this.lblSendingStatus.Name = "lblSendingStatus";
            this.lblSendingStatus.Size = new System.Drawing.Size(0, 13);
            this.lblSendingStatus.TabIndex = 75;
            // 
            // lblCharCount
            // 
            this.lblCharCount.AutoSize = true;
            this.lblCharCount.Location = new System.Drawing.Point(397, 401);
            this.lblCharCount.Name = "lblCharCount";
            this.lblCharCount.Size = new System.Drawing.Size(11, 13);
            this.lblCharCount.TabIndex = 76;
            this.lblCharCount.Text = "*";
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(279, 420);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(114, 20);
            this.comButton1.TabIndex = 74;
            this.comButton1.Text = "Use default message";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click);
            // 
            // btnSendSms
            // 
            this.btnSendSms.BackColor = System.Drawing.Color.Transparent;
            this.btnSendSms.Enabled = false;
            this.btnSendSms.Location = new System.Drawing.Point(141, 450);
            this.btnSendSms.Name = "btnSendSms";
            this.btnSendSms.Size = new System.Drawing.Size(58, 23);
            this.btnSendSms.TabIndex = 71;
            this.btnSendSms.Text = "Send";
            this.btnSendSms.UseVisualStyleBackColor = false;
            this.btnSendSms.Click += new System.EventHandler(this.btnSendSms_Click);
            // 
            // txtMessage
            // 
            this.txtMessage.Location = new System.Drawing.Point(45, 371);
            this.txtMessage.MaxLength = 250;
            this.txtMessage.Multiline = true;
            this.txtMessage.Name = "txtMessage";
            this.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
            this.txtMessage.Size = new System.Drawing.Size(350, 47);
            this.txtMessage.TabIndex = 70;
            this.txtMessage.Text = "Batches starting soon. Please contact [Institute]";
            this.txtMessage.TextChanged += new System.EventHandler(this.txtMessage_TextChanged);
            // 
            // comButton2
            // 
            this.comButton2.BackColor = System.Drawing.Color.Transparent;
            this.comButton2.Location = new System.Drawing.Point(265, 448);
            this.comButton2.Name = "comButton2";
            this.comButton2.Size = new System.Drawing.Size(49, 25);
            this.comButton2.TabIndex = 67;
            this.comButton2.Text = "Close";
            this.comButton2.UseVisualStyleBackColor = false;
            this.comButton2.Click += new System.EventHandler(this.comButton2_Click);
            // 
            // btnPrint
            // 
            this.btnPrint.BackColor = System.Drawing.Color.Transparent;
            this.btnPrint.Enabled = false;
            this.btnPrint.Location = new System.Drawing.Point(207, 450);
            this.btnPrint.Name = "btnPrint";
            this.btnPrint.Size = new System.Drawing.Size(52, 23);
            this.btnPrint.TabIndex = 68;
            this.btnPrint.Text = "Print";
            this.btnPrint.UseVisualStyleBackColor = false;
            this.btnPrint.Click += new System.EventHandler(this.btnPrint_Click);
            // 
            // grdInterestedStudents
            // 
            this.grdInterestedStudents.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdInterestedStudents.Location = new System.Drawing.Point(45, 177);
            this.grdInterestedStudents.Location1 = new System.Drawing.Point(0, 0);
            this.grdInterestedStudents.Name = "grdInterestedStudents";
            this.grdInterestedStudents.Size = new System.Drawing.Size(405, 95);
            this.grdInterestedStudents.Size1 = new System.Drawing.Size(0, 0);
            this.grdInterestedStudents.TabIndex = 66;
            this.grdInterestedStudents.TabIndex1 = 0;
            // 
            // InterestedStudentsFollowup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.lblCharCount);
            this.Controls.Add(this.lblSendingStatus);
            this.Controls.Add(this.comButton1);
            this.Controls.Add(this.webBrowser1);
            this.Controls.Add(this.gbSendOption);
            this.Controls.Add(this.btnSendSms);
            this.Controls.Add(this.txtMessage);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.comButton2);
            this.Controls.Add(this.btnPrint);
            this.Controls.Add(this.grdInterestedStudents);
            this.Controls.Add(this.groupBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Name = "InterestedStudentsFollowup";
            this.Text = "InterestedStudentsFollowup";
            this.Load += new System.EventHandler(this.InterestedStudentsFollowup_Load);
            this.Resize += new System.EventHandler(this.InterestedStudentsFollowup_Resize);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.gbSendOption.ResumeLayout(false);
            this.gbSendOption.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdInterestedStudents)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}

namespace Volume
{
    /// <summary>
    /// Reads a drive's volume serial number through the Win32 GetVolumeInformation call.
    /// </summary>
    public class GetVol
    {
        /// <summary>
        /// Only the serial output is used; the label and file system name buffers are filled but
        /// ignored.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("kernel32.dll")]
        static extern long GetVolumeInformation(
            string PathName,
            System.Text.StringBuilder VolumeNameBuffer,
            UInt32 VolumeNameSize,
            ref UInt32 VolumeSerialNumber,
            ref UInt32 MaximumComponentLength,
            ref UInt32 FileSystemFlags,
            System.Text.StringBuilder FileSystemNameBuffer,
            UInt32 FileSystemNameSize);

        public string GetVolumeSerial(string strDriveLetter)
        {
            uint serNum = 0;
            uint maxCompLen = 0;
            System.Text.StringBuilder VolLabel = new System.Text.StringBuilder(256); // Label
            uint VolFlags = 0;

            System.Text.StringBuilder FSName = new System.Text.StringBuilder(256); // File System Name
            // Turns a letter such as "C" into the root path "C:\" that the call expects.
            strDriveLetter += ":\\";
            try
            {
                // If the call runs but fails, serNum stays 0 and "0" is returned.
                GetVolumeInformation(strDriveLetter, VolLabel, (UInt32)VolLabel.Capacity, ref serNum, ref maxCompLen, ref VolFlags, FSName, (UInt32)FSName.Capacity);
            }
            catch (Exception ex) when (ex is DllNotFoundException || ex is EntryPointNotFoundException)
            {
                // No kernel32 (Linux): the serial comes from the board's serial number, or else
                // from the machine's id.
                serNum = SerialOfMachine();
            }
            // Decimal text of the unsigned serial: a serial of 0x12345678 comes back as
            // "305419896".
            return Convert.ToString(serNum);
        }

        /// <summary>
        /// Derives a number by hashing the first of these files that can be read and is non-empty
        /// after trimming.
        /// </summary>
        private static uint SerialOfMachine()
        {
            foreach (string file in new string[] { "/sys/class/dmi/id/board_serial", "/etc/machine-id", "/var/lib/dbus/machine-id" })
            {
                // A missing or unreadable file throws, and the empty catch moves on to the next
                // path.
                try
                {
                    string text = System.IO.File.ReadAllText(file).Trim();
                    if (text == "")
                        continue;
                    // FNV-1a over the UTF-16 characters: XOR each char in, then multiply. uint
                    // arithmetic wraps modulo 2^32 in C#'s default unchecked context, so long
                    // input does not throw.
                    uint hash = 2166136261;
                    foreach (char c in text)
                        hash = (hash ^ c) * 16777619;
                    return hash;
                }
                catch (Exception)
                {
                }
            }
            // 0 when no file yields text, the same value that a failed kernel32 call leaves.
            return 0;
        }
    }
}
