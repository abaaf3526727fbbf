/*
 * Lets a user choose recipients, list them as checkable items in lstStudents and send them a typed
 * message by SMS or email. Recipients can be students found by name, a batch, students registered
 * or enquiring within a date range, enquirers for one subject, every student in any batch, or
 * students whose birthday falls in a day-month range. Each search puts its rows into ds1 and calls
 * fillstudentList, which stores the full name as item text and the student ID as item Name. Most
 * searches filter on the status codes 1, 2 and 3 built from the Active, Inactive and Archive
 * boxes. SMS goes through CreateSMS as a server request or via a GSM phone, depending on its
 * smsmode, and sent entries are logged with Insert_SMSDetails. Email goes through SendEmails with
 * an optional attachment of up to 2 MB, and its summary is shown when the background worker
 * completes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;
using System.Data;
using GsmComm.GsmCommunication;

namespace VELLENO.Forms
{
    public partial class frmAnnouncement : Form
    {
        int port;
        int baudRate;
        int timeout;
        processing process;
        Uri smsUri;
        ListViewItem li;
        /// <summary>
        /// Recipient contact field names for SMS ('Contact', 'FMob', 'MMob'). chkTo_CheckedChanged
        /// keeps it in step with the three Send To boxes, and btnSendSms_Click hands it to
        /// clsSms.alSendTo before each send.
        /// </summary>
        ArrayList alSendsmsto = new ArrayList();
        /// <summary>
        /// ID of the student being sent to. btnSendSms_Click resets it to "0", and a value still
        /// "0" after the loop means no item was checked.
        /// </summary>
        string studID = "";
        int status = 0;
        /// <summary>
        /// Set when an email returns status 1 and read by worker_RunWorkerCompleted to choose
        /// between the success and the error message.
        /// </summary>
        bool sentemail = false;
        System.ComponentModel.BackgroundWorker worker;
        /// <summary>
        /// True while the checked state comes from 'Select all'. Unchecking any single item makes
        /// it false, so unticking chkSelectAll afterwards leaves the other items checked.
        /// </summary>
        bool allchecked = true;
        /// <summary>
        /// False while fillstudentList adds items, so lstStudents_ItemChecked ignores check events
        /// raised during filling.
        /// </summary>
        bool islistpopulated = false;
        GsmCommMain comm;
        
        clsGetData GetData=new clsGetData();
        Validation val = new Validation();
        ObjectClass obj = new ObjectClass();
        CreateSMS clsSms = new CreateSMS();
        SendEmails clsMails = new SendEmails();

        DataSet ds = new DataSet();
        /// <summary>
        /// Result of the latest student query. Every search assigns it and then calls
        /// fillstudentList, which reads its first table.
        /// </summary>
        DataSet ds1 = new DataSet();
        DataSet dscombo = new DataSet();

        /// <summary>
        /// Comma list of ticked status codes used in IN filters: Active is 1, Inactive 2, Archive
        /// 3.
        /// </summary>
        string strStatus = "";
        string smsMode = "";
        string studMobNo = "";
        /// <summary>
        /// Summary counts from the last email run, shown by worker_RunWorkerCompleted on success.
        /// </summary>
        string sEmailMessage = "";
        /// <summary>
        /// Full path of the chosen attachment, or empty for none; it is passed to every sendEmail
        /// call.
        /// </summary>
        string sAttachmentPath = "";

        public frmAnnouncement()
        {
            InitializeComponent();
        }

        private void frmAnnouncement_Load(object sender, EventArgs e)
        {
            // Matches chkStudent, which starts checked; the handlers attached next react only to
            // later changes.
            alSendsmsto.Add("Contact");

            chkFather.CheckedChanged += new EventHandler(chkTo_CheckedChanged);
            chkMother.CheckedChanged += new EventHandler(chkTo_CheckedChanged);
            chkStudent.CheckedChanged += new EventHandler(chkTo_CheckedChanged);
            // worker_RunWorkerCompleted closes this instance after an email run.
            obj.process = new processing();
            dtFromEnquiry.Format = DateTimePickerFormat.Custom;
            // All six date pickers use the configured date format. Birthday mode later switches
            // the enquiry pair to "dd MMM".
            dtFromEnquiry.CustomFormat = getSettings.s_sDateFormat;

            dtToEnquiry.Format = DateTimePickerFormat.Custom;
            dtToEnquiry.CustomFormat = getSettings.s_sDateFormat;

            dtFromAllReg.Format = DateTimePickerFormat.Custom;
            dtFromAllReg.CustomFormat = getSettings.s_sDateFormat;

            dtToAllReg.Format = DateTimePickerFormat.Custom;
            dtToAllReg.CustomFormat = getSettings.s_sDateFormat;

            dtfromdate.Format = DateTimePickerFormat.Custom;
            dtfromdate.CustomFormat = getSettings.s_sDateFormat;

            dttodate.Format = DateTimePickerFormat.Custom;
            dttodate.CustomFormat = getSettings.s_sDateFormat;

            // Loads courses into clsComboBox1. Choosing one fills ddlcourse with that course's
            // subjects through clsComboBox1_SelectedIndexChanged.
            GetData.Fillcombo(clsComboBox1, "Course", "Name", "CourseID", true, "Name");

            // Details view with one headerless column, sized to the client width minus a vertical
            // scrollbar so that the column still fits when the scrollbar shows.
            lstStudents.View = View.Details;
            lstStudents.HeaderStyle = ColumnHeaderStyle.None;
            ColumnHeader chStudent = new ColumnHeader();
            chStudent.Width = lstStudents.ClientSize.Width - SystemInformation.VerticalScrollBarWidth;
            lstStudents.Columns.Add(chStudent);

            GetData.Fillcombo(ddlbatch, "Batch", "BatchName", "nBatchID", true, "BatchName");

            // All seven recipient radios share one handler. One click can raise it both for the
            // button being cleared and for the one being set, and each run branches on whichever
            // button is currently checked.
            rdbSingle.CheckedChanged += new EventHandler(rdbRecipients_CheckedChanged);
            rdbBatch.CheckedChanged += new EventHandler(rdbRecipients_CheckedChanged);
            rdbAll.CheckedChanged += new EventHandler(rdbRecipients_CheckedChanged);
            rdbEnquiry.CheckedChanged += new EventHandler(rdbRecipients_CheckedChanged);
            allEnquiry.CheckedChanged += new EventHandler(rdbRecipients_CheckedChanged);
            rdbAllCurrentBatches.CheckedChanged += new EventHandler(rdbRecipients_CheckedChanged);
            rdbBirthday.CheckedChanged += new EventHandler(rdbRecipients_CheckedChanged);
            getSettings.UserPermission((int)FormID.Announcement);
        }

        public void rdbRecipients_CheckedChanged(object sender, EventArgs e)
        {
            // Every mode change drops the current list, so items from one search never carry into
            // another mode.
            lstStudents.Items.Clear();

            // Each branch shows only its own search group. Student modes tick Active and enable
            // the status boxes. The two enquiry modes untick Active and disable the boxes, since
            // their queries do not read status.
            if(rdbAll.Checked)
            {
                gbBatchSearch.Visible = false;
                gbStudent.Visible = false;
                gbEnquiry.Visible = false;
                grpAllRegistered.Visible = true;
                gbAllEnquiry.Visible = false;
                chkActive.Checked = true;
                chkActive.Enabled = true;
                chkInactive.Enabled = true;
                chkArchive.Enabled = true;
            }
            else if(rdbBatch.Checked)
            {
                grpAllRegistered.Visible = false;
                gbBatchSearch.Visible = true;
                gbStudent.Visible = false;
                gbEnquiry.Visible = false;
                gbAllEnquiry.Visible = false;
                chkActive.Checked = true;
                chkActive.Enabled = true;
                chkInactive.Enabled = true;
                chkArchive.Enabled = true;
            }
            else if(rdbSingle.Checked)
            {
                grpAllRegistered.Visible = false;
                gbBatchSearch.Visible = false;
                gbStudent.Visible = true;
                gbEnquiry.Visible = false;
                gbAllEnquiry.Visible = false;
                chkActive.Checked = true;
                chkActive.Enabled = true;
                chkInactive.Enabled = true;
                chkArchive.Enabled = true;
            }
            else if(rdbEnquiry.Checked)
            {
                grpAllRegistered.Visible = false;
                gbBatchSearch.Visible = false;
                gbStudent.Visible = false;
                gbEnquiry.Visible = true;
                gbAllEnquiry.Visible = false;
                chkActive.Checked = false;
                chkActive.Enabled = false;
                chkInactive.Enabled = false;
                chkArchive.Enabled = false;
            }
            else if(allEnquiry.Checked)
            {
                gbAllEnquiry.Visible = true;
                grpAllRegistered.Visible = false;
                gbBatchSearch.Visible = false;
                gbStudent.Visible = false;
                gbEnquiry.Visible = false;
                gbAllEnquiry.Text = "All Enquiries";

                dtFromEnquiry.CustomFormat = getSettings.s_sDateFormat;
                dtToEnquiry.CustomFormat = getSettings.s_sDateFormat;
                chkActive.Checked = false;
                chkActive.Enabled = false;
                chkInactive.Enabled = false;
                chkArchive.Enabled = false;
            }
                          
            else if (rdbAllCurrentBatches.Checked)
            {
                // No search group here: the list is filled at once with every registered student
                // linked to any batch.
                gbAllEnquiry.Visible = false;
                grpAllRegistered.Visible = false;
                gbBatchSearch.Visible = false;
                gbStudent.Visible = false;
                gbEnquiry.Visible = false;
                funFillStudListByAllCurrBatch();
                chkActive.Checked = true;
                chkActive.Enabled = true;
                chkInactive.Enabled = true;
                chkArchive.Enabled = true;
            }
            else if(rdbBirthday.Checked)
            {
                // Birthday mode reuses the all-enquiries group and its pickers. The "dd MMM"
                // format hides the year because btnGoAllEnquiry compares only month and day in
                // this mode.
                gbAllEnquiry.Visible = true;
                grpAllRegistered.Visible = false;
                gbBatchSearch.Visible = false;
                gbStudent.Visible = false;
                gbEnquiry.Visible = false;
                gbAllEnquiry.Text = "Select Date Range";
                dtFromEnquiry.CustomFormat = "dd MMM";
                dtToEnquiry.CustomFormat = "dd MMM";
                chkActive.Checked = true;
                chkActive.Enabled = true;
                chkInactive.Enabled = true;
                chkArchive.Enabled = true;
            }
        }

        /// <summary>
        /// Fills the list with registered students (Reg = 1) who appear in StudentBatch and have a
        /// ticked status. If no status box is ticked, the query is skipped and the list stays
        /// empty.
        /// </summary>
        private void funFillStudListByAllCurrBatch()
        {
            lstStudents.Items.Clear();
            strStatus = "";

            // Example: Active and Archive ticked give "1,3". Inactive alone gives "2,", which
            // TrimEnd turns into "2". Archive adds no comma because it always comes last.
            if (chkActive.Checked)
            {
                strStatus = 1 + ",";
            }
            if (chkInactive.Checked)
            {
                strStatus = strStatus + 2 + ",";
            }
            if (chkArchive.Checked)
            {
                strStatus = strStatus + 3;
            }
            if (strStatus != "")
            {
                // The name column joins first, middle and last names with spaces. StudID comes
                // second, and fillstudentList stores it as the item Name.
                ds1 = GetData.getInfo("select FName &\" \"&MName &\" \"& LName, StudID from StudentReg where Reg = 1 and StudID in (select nStudentID from StudentBatch)and StudStatus IN (" + strStatus.TrimEnd(',') + ")", "StudentReg");
                fillstudentList(ds1);
            }
        }

        private void ddlbatch_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 loads nothing, so clear() can set it back to 0 without starting a reload.
            if (ddlbatch.SelectedIndex > 0)
            {
                lstStudents.Items.Clear();
                int batchID = Convert.ToInt32(ddlbatch.SelectedValue);
                // Fetches the nStudentID rows of StudentBatch for the chosen batch.
                ds = GetData.GetDataAsOut1("StudentBatch", new object[] { "nBatchID", batchID, "nStudentID" }, 2);

                string studIDs = "";
                // Joins the IDs for an IN filter: rows 4 and 9 give "4,9,", which is trimmed to
                // "4,9" below. A batch with no students leaves the string empty, and the query is
                // skipped.
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    studIDs = studIDs + ds.Tables[0].Rows[i][0].ToString() + ",";
                }
                if (studIDs != "")
                {
                    strStatus = "";
                    if (chkActive.Checked)
                    {
                        strStatus = 1 + ",";
                    }
                    if (chkInactive.Checked)
                    {
                        strStatus = strStatus + 2 + ",";
                    }
                    if (chkArchive.Checked)
                    {
                        strStatus = strStatus + 3;
                    }


                    ds1 = GetData.getInfo("select FName &\" \"&MName &\" \"& LName, StudID from StudentReg where StudID IN (" + studIDs.TrimEnd(',') + ")and StudStatus IN(" + strStatus.TrimEnd(',') + ")", "StudentReg");
                    fillstudentList(ds1);
                }
            }
        }

        /// <summary>
        /// Appends one checkable item per row, with column 0 (the full name) as text and column 1
        /// (the student ID) as Name, which the send methods read back. Rows come from the ds1 field
        /// that every caller sets just before the call. The list is not cleared here, and every
        /// caller clears it first.
        /// </summary>
        private void fillstudentList(DataSet ds)
        {
            int i = 0;
            islistpopulated = false;
            while (i < ds1.Tables[0].Rows.Count)
            {
                li = new ListViewItem();
                li.Text = ds1.Tables[0].Rows[i][0].ToString();
                li.Name = ds1.Tables[0].Rows[i][1].ToString();
                lstStudents.Items.Add(li);
                i++;
            }
            // Stays true afterwards, so a later manual uncheck clears chkSelectAll.
            islistpopulated = true;
        }

        private void btnSendSms_Click(object sender, EventArgs e)
        {
            // Sending is refused unless getSettings.bIsPrint_UP allows it.
            if (getSettings.bIsPrint_UP == false)
            {
                getSettings.Message_UserPermission("Send");
                return;
            }
            // Sentinel value: if no checked item replaces "0", the SMS path warns after the loop.
            studID = "0";
            string data = "";
            int msgParts = 0;
            int sentMessages = 0;
            string Result = "";
            string[] ResponseCodes;
            if (rdbBySms.Checked)
            {
                // One slot per checked item, filled at index sentMessages. When a failure returns
                // early, slots after that point stay null in what is logged.
                ResponseCodes = new string[(lstStudents.CheckedItems.Count)];
                // At least one of Student, Father or Mother must be ticked, matching the three
                // entries chkTo_CheckedChanged can put in alSendsmsto.
                if ((chkMother.Checked == false) && (chkFather.Checked == false) && (chkStudent.Checked == false))
                {
                    getSettings.Message_Warning("Please select at least one sms 'send to' option.");
                    chkStudent.Focus();
                    return;
                }
                lblSendingStatus.Text = "Sending SMS...";
                // Refresh paints the status at once, because the sends below run in this click
                // handler and block repainting until they finish.
                lblSendingStatus.Refresh();
                foreach (ListViewItem item in lstStudents.Items)
                {
                    if (item.Checked == true)
                    {
                        studID = item.Name;
                        if (studID != "0")
                        {
                            // The field list is handed over for every student, so the current
                            // Student/Father/Mother choice applies.
                            clsSms.alSendTo = alSendsmsto;
                            string studbatchid=item.Name.ToString();
                            // clsSms.smsmode picks the route: "ServerString" builds request data
                            // and sends it, and "GSM" sends through a connected phone.
                            if (clsSms.smsmode == "ServerString")
                            {
                                //----------------------Message Sending code Start--------------------------------------    
                                data = clsSms.sendsms(studID.TrimEnd(','), txtMessage.Text.Trim(), ref msgParts);
                                // The data string from sendsms is both what SendSMSBulk sends and,
                                // with the student ID appended, what is logged on success.
                                Result = clsSms.SendSMSBulk(data);
                                // A failure returns at once, so students after this one are not
                                // sent to. Messages already sent in this click are logged first.
                                if (Result == "ERROR")
                                {
                                    clsSms.Insert_SMSDetails(ResponseCodes, clsSms.smsmode, "Message");
                                    getSettings.Message_Error("Could not send message. Please check your internet connection Or Invalid URL.");
                                    lblSendingStatus.Text = "";
                                    return;
                                }
                                ResponseCodes[sentMessages] = data+"&stud_id="+studbatchid;
                             
                            }
                            else if(clsSms.smsmode=="GSM")
                            {
                                // Returns false when the phone cannot be reached. The loop then
                                // returns without logging, unlike the server path.
                                bool sent = clsSms.sendGsmSms(txtMessage.Text.Trim(),studID);
                                if (sent == false)
                                {
                                    getSettings.Message_Error("Could not connect to the phone");
                                    lblSendingStatus.Text = "";
                                    return;
                                }
                                // The GSM log entry records the message text and the student ID in
                                // key=value form.
                                ResponseCodes[sentMessages] = "text=" + txtMessage.Text.Trim()+"&stud_id="+item.Name;
                            }
                            //----------------------Message Sending code End----------------------------------------
                            sentMessages++;
                        }
                    }
                }
                // studID is still "0" only when no item was checked.
                if (studID == "0")
                {
                    getSettings.Message_Warning("Please select at least one student.");
                    lstStudents.Focus();
                    return;
                }
                //----------------------Saving Sms Response Code start---------------------

             
                if (clsSms.Insert_SMSDetails(ResponseCodes,clsSms.smsmode, "Message"))
                    getSettings.Message_Success_Info("Message sent successfully");
                // The success message appears only when logging the response codes succeeds; the
                // status label is cleared either way.
                lblSendingStatus.Text = "";
            }
            else if (rdbByEmail.Checked)
            {
                 // A new worker is created on every click, and its completion handler reports the
                 // outcome after the loop below.
                 worker = new System.ComponentModel.BackgroundWorker();
                
               
                // Email needs a subject. The subject box is shown only while eMail is chosen.
                if (txtSubject.Text.Trim() == "")
                {
                    getSettings.Message_Warning("Subject Required...!");
                    return;
                }
                lblSendingStatus.Text = "Sending Email..";
                lblSendingStatus.Refresh();
                int sentemailcount = 0;
                int failedemailcount = 0;
                int totalcount = 0;
                sentemail = false;
                // Each checked student gets one sendEmail call. Status 1 counts as sent and status
                // 2 as failed, and the loop goes on. Any other value clears sentemail and stops
                // the loop, so the error message shows even if earlier emails went out. Example:
                // statuses 1, 2, 1 give "Total Recipents 3 , Sent Emails 2, Unsent Emails 1".
                foreach (ListViewItem item in lstStudents.Items)
                {
                    if (item.Checked == true)
                    {
                        studID = item.Name;
                        if (studID != "0")
                        {
                            status = clsMails.sendEmail(studID.TrimEnd(','), txtMessage.Text.Trim(), txtSubject.Text.Trim(), sAttachmentPath);
                            totalcount++;
                            if (status == 1)
                            {
                                sentemail = true;
                                sentemailcount++;
                            }
                            else if (status == 2)
                            {
                                failedemailcount++;
                            }
                            else
                            {
                                sentemail = false;
                                break;
                            }

                           
                        }
                    }
                }
                sEmailMessage = "Total Recipents " + totalcount + " , Sent Emails " + sentemailcount + ", Unsent Emails " + failedemailcount;
                worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                process = new processing();
                worker.RunWorkerAsync();
                lblSendingStatus.Text = "";
            }            
        }

        private void btnSearch_Click(object sender, EventArgs e)
        {
            // The name search needs a status filter, so an empty status selection is refused
            // before the list is cleared.
            if (chkActive.Checked == false && chkInactive.Checked == false && chkArchive.Checked == false)
            {
                getSettings.Message_Warning("Please select at least one 'Status' option.");
                return;
            }            
            lstStudents.Items.Clear();
            strStatus = "";
           
            if (chkActive.Checked)
            {
                strStatus = 1 + ",";
            }
            if (chkInactive.Checked)
            {
                strStatus = strStatus + 2 + ",";
            }
            if (chkArchive.Checked)
            {
                strStatus = strStatus + 3;
            }
            // Both names match as prefixes, so blank boxes match every student with a ticked
            // status. Single quotes are doubled so that a name containing an apostrophe stays
            // inside the quoted text.
            ds1 = GetData.getInfo("select FName &\" \"&MName &\" \"& LName, StudID from StudentReg where FName LIKE ('" + txtFName.Text.Trim().Replace("'", "''") + "%') and LName LIKE('" + txtLName.Text.Trim().Replace("'", "''") + "%') and StudStatus IN(" + strStatus.TrimEnd(',') + ")", "StudentReg");
            fillstudentList(ds1);            
        }

        /// <summary>
        /// Ticking checks every item. Unticking unchecks them only while allchecked is still true.
        /// lstStudents_ItemChecked sets allchecked to false before it clears this box, so its
        /// untick leaves the items alone.
        /// </summary>
        public void chkSelectAll_CheckedChanged(object sender, EventArgs e)
        {
            if (chkSelectAll.Checked)
            {

                allchecked = true;
                foreach (ListViewItem item in lstStudents.Items)
                {
                    // Each check raises ItemChecked, whose handler reacts only to unchecks, so
                    // this does not feed back into chkSelectAll.
                    item.Checked = true;
                }
            }
            else
            {
                if (allchecked == true)
                {
                    foreach (ListViewItem item in lstStudents.Items)
                    {
                        item.Checked = false;
                    }
                }
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }
     
        /// <summary>
        /// Also runs when eMail is chosen, because rdbBySms raises CheckedChanged when it is
        /// cleared. SMS shows the parent Send To group, and email shows the subject and attachment
        /// controls. Unticking chkAttachement in both cases clears any chosen file.
        /// </summary>
        private void rdbBySms_CheckedChanged(object sender, EventArgs e)
        {
            lblCharCount.Text = "*";            
            if (rdbBySms.Checked)
            {
                label5.Visible = false;
                txtSubject.Visible = false;
                grpSendTo.Visible = true;
                pnlAttachment.Visible = false;
                chkAttachement.Checked = false;
                
            }
            else
            {
                grpSendTo.Visible = false;
                label5.Visible = true;
                txtSubject.Visible = true;
                pnlAttachment.Visible = true;
                chkAttachement.Checked = false;
            }
        }

        /// <summary>
        /// Once a page finishes loading in the hidden browser, the form is reset with clear().
        /// </summary>
        private void webBrowser1_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {     
            String html = webBrowser1.Document.Body.InnerHtml;            
            clear();          
        }

        private void frmAnnouncement_Resize(object sender, EventArgs e)
        {
            // Resizing is handed to Validation.SetFrmSize.
            val.SetFrmSize(this);
        }

        private void btnGoForEnquiry_Click(object sender, EventArgs e)
        {
            // Refused only when ddlcourse has no selection at all.
            if (ddlcourse.SelectedIndex == -1)
            {
                getSettings.Message_Warning("Please select Subject.");
                ddlcourse.Focus();
                return;
            }

            lstStudents.Items.Clear();           
            // Finds students who enquired about the chosen subject with a JoinDate in the range.
            // Dates are formatted by get_set_Date_MMddyyyy and wrapped in # marks as the query's
            // date literals.
            ds1 = GetData.getInfo("select FName &\" \"&MName &\" \"& LName, s.StudID from StudentReg s "
            +" inner join StudentEnquirySubject c on s.StudID = c.StudID"
            +" where c.CourseID = " + ddlcourse.SelectedValue + " and JoinDate between #" + getSettings.get_set_Date_MMddyyyy(dtfromdate.Value.Date)
            +"# and #" + getSettings.get_set_Date_MMddyyyy(dttodate.Value.Date) + "#", "StudentReg");
            // An empty result shows a warning and leaves the list empty.
            if (ds1.Tables[0].Rows.Count > 0)
                fillstudentList(ds1);
            else
            {
                getSettings.Message_Warning("No student enquiry found for given search criteria.");
                return;
            }
        }

        /// <summary>
        /// Resets the form for a new message. Unticking the three recipient boxes runs
        /// chkTo_CheckedChanged, which empties alSendsmsto. Setting the radios runs their handlers,
        /// which switch the visible groups and clear the list.
        /// </summary>
        private void clear()
        {
            chkStudent.Checked = false;
            chkFather.Checked = false;
            chkMother.Checked = false;

            // When gbSendTo is disabled, birthday mode becomes the default instead of a single
            // student.
            if (gbSendTo.Enabled == true)
                rdbSingle.Checked = true;
            else
                rdbBirthday.Checked = true;

            txtSubject.Text = string.Empty;
            txtMessage.Text = string.Empty;
            rdbBySms.Checked = true;
            txtFName.Text = string.Empty;
            txtLName.Text = string.Empty;
            // Index 0 does not start a batch load in ddlbatch_SelectedIndexChanged.
            ddlbatch.SelectedIndex = 0;
            lstStudents.Items.Clear();
            chkSelectAll.Checked = false;
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            clear();
        }

        private void rdbAll_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void lstStudents_ItemChecked(object sender, ItemCheckedEventArgs e)
        {
            // Ignored while fillstudentList is adding items. An item unchecked afterwards marks
            // the selection as no longer all checked and unticks chkSelectAll. Because allchecked
            // is set to false first, that untick leaves the other items checked.
            if (islistpopulated)
            {
                if (e.Item.Checked == false)
                {
                    allchecked = false;
                    chkSelectAll.Checked = false;
                }
            }
        }

        /// <summary>
        /// Registered students (Reg = 1) whose JoinDate falls in the picked range and whose status
        /// is ticked. Unlike the name search, the status check happens after the list is cleared.
        /// </summary>
        private void btnAllRegGo_Click(object sender, EventArgs e)
        {
            lstStudents.Items.Clear();
            strStatus = "";

            if (chkActive.Checked)
            {
                strStatus = 1 + ",";
            }
            if (chkInactive.Checked)
            {
                strStatus = strStatus + 2 + ",";
            }
            if (chkArchive.Checked)
            {
                strStatus = strStatus + 3;
            }
            // With no status ticked, the IN filter would be empty, so the search stops here.
            if (strStatus == "")
            {
                getSettings.Message_Warning("Please select at least one 'Status' option.");
                return;
            }
            ds1 = GetData.getInfo("select FName &\" \"&MName &\" \"& LName, StudID from StudentReg where Reg = 1 and JoinDate between #" 
                + getSettings.get_set_Date_MMddyyyy(dtFromAllReg.Value.Date) + "# and #" 
                + getSettings.get_set_Date_MMddyyyy(dtToAllReg.Value.Date) + "# and StudStatus IN ("+strStatus.TrimEnd(',')+")", "StudentReg");
            if (ds1.Tables[0].Rows.Count > 0)
                fillstudentList(ds1);
            else
            {
                getSettings.Message_Warning("No students found for given search criteria.");
                return;
            }
        }

        public void btnGoAllEnquiry_Click(object sender, EventArgs e)
        {
            lstStudents.Items.Clear();

            // This compares full dates, year included, so it applies only to the enquiry search.
            // A birthday range that crosses the new year is handled below.
            if (allEnquiry.Checked == true && dtFromEnquiry.Value.Date > dtToEnquiry.Value.Date)
            {
                getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                return;
            }

            // All-enquiries mode ignores status. DISTINCT keeps one row per student even when the
            // join finds several enquired subjects.
            if (allEnquiry.Checked == true)
            {
                ds1 = GetData.getInfo("select DISTINCT FName &\" \"&MName &\" \"& LName, s.StudID from StudentReg s "
                 + " inner join StudentEnquirySubject c on s.StudID = c.StudID" 
                 + " WHERE JoinDate between #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtFromEnquiry.Value.Date) 
                 + "# and #" + VELLENO.Class.getSettings.get_set_Date_MMddyyyy(dtToEnquiry.Value.Date) + "#", "StudentReg");
                if (ds1.Tables[0].Rows.Count == 0)
                {
                    getSettings.Message_Warning("There are no students whose enquiry date is in the given range of dates.");
                }
            }
            else
            {
                // Birthday mode builds the same status list as the other student searches.
                strStatus = "";
                if (chkActive.Checked)
                {
                    strStatus = 1 + ",";
                }
                if (chkInactive.Checked)
                {
                    strStatus = strStatus + 2 + ",";
                }
                if (chkArchive.Checked)
                {
                    strStatus = strStatus + 3;
                }
                // Month and day become one number, month × 100 + day: 15 Mar gives 315 and 2 Dec
                // gives 1202, so plain comparison follows calendar order within a year.
                int fromDayKey = dtFromEnquiry.Value.Month * 100 + dtFromEnquiry.Value.Day;
                int toDayKey = dtToEnquiry.Value.Month * 100 + dtToEnquiry.Value.Day;
                string dobKey = "(DatePart('m',StudentReg.DOB)*100+DatePart('d',StudentReg.DOB))";
                // A normal range joins the two bounds with "and". If From is later than To, the
                // range wraps past the new year and "or" is used: 20 Dec to 10 Jan gives key >=
                // 1220 or key <= 110, which matches 25 Dec and 5 Jan.
                string dobRange = "(" + dobKey + ">=" + fromDayKey + (fromDayKey <= toDayKey ? " and " : " or ") + dobKey + "<=" + toDayKey + ")";
                ds1 = GetData.getInfo("select FName &\" \"&MName &\" \"& LName, StudID from StudentReg where Reg = 1 and  " + dobRange
                 + " and StudStatus IN(" + strStatus.TrimEnd(',') + ")", "StudentReg");
                if (ds1.Tables[0].Rows.Count == 0)
                {
                    getSettings.Message_Warning("There are no registered students whose birth date is in the given range of dates.");
                }
            }
            // Runs after either query, even an empty one, so after the warning the list simply
            // stays empty.
            fillstudentList(ds1); 
            
        }

        private void rdbAllCurrentBatches_CheckedChanged(object sender, EventArgs e)
        {
          
        }

        private void clsComboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Index 0 is skipped. The chosen course's subjects are copied into a new table that
            // starts with a "Select" row (CourseID 0), so ddlcourse always shows that entry first.
            if (clsComboBox1.SelectedIndex > 0)
            {
                DataSet ds = GetData.getInfo("select CourseID, Name from SubjectCourse where CourseID>0 and Course = " + clsComboBox1.SelectedValue, "Course");
                DataTable dtSubjectCourse = new DataTable("SubjectCourse");
                DataSet dnew = new DataSet();
                dtSubjectCourse.Columns.Add("CourseID");
                dtSubjectCourse.Columns.Add("Name");
                dtSubjectCourse.Rows.Add(0, "Select");
                dnew.Tables.Add(dtSubjectCourse);
                for (int i = 0; i <= ds.Tables[0].Rows.Count - 1; i++)
                {
                    dnew.Tables[0].Rows.Add(ds.Tables[0].Rows[i].ItemArray[0], ds.Tables[0].Rows[i].ItemArray[1]);
                }
                // ValueMember and DisplayMember are set before DataSource, so the binding uses
                // them from the start.
                ddlcourse.ValueMember = "CourseID";
                ddlcourse.DisplayMember = "Name";
                ddlcourse.DataSource = dnew.Tables[0];
            }
        }

        /// <summary>
        /// Sends one email per checked item with the current subject, message and attachment,
        /// setting sentemail on status 1. A checked item whose Name is "0" shows a warning and
        /// resets the form.
        /// </summary>
        private void worker_DoWork(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            if (txtSubject.Text.Trim() == "")
            {
                return;
            }
            foreach (ListViewItem item in lstStudents.Items)
            {
                if (item.Checked == true)
                {
                    studID = item.Name;
                    if (studID != "0")
                    {
                        status = clsMails.sendEmail(studID.TrimEnd(','), txtMessage.Text.Trim(), txtSubject.Text.Trim(),sAttachmentPath);
                        if (status == 1)
                        {
                            sentemail = true;
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("No Receipient(s) found.");
                        clear();
                    }
                }
            }
        }

        private void worker_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            // Closes the processing window stored on obj in Load before reporting.
            obj.process.Close();
            // Only email runs are reported here: a blank subject warns, a run with sentemail set
            // shows the counts in sEmailMessage, and anything else shows the connection/SMTP
            // error.
            if (rdbByEmail.Checked)
            {
                if (txtSubject.Text == "")
                {
                    getSettings.Message_Warning("Please enter subject.");
                    txtSubject.Focus();
                }
                else if (sentemail)
                {
                    getSettings.Message_Success_Info(sEmailMessage);
                }
                else
                {
                    getSettings.Message_Error("Could not send emails. Please check your internet connection or verify that you are using valid smtp settings.");
                }
            }

        }

        /// <summary>
        /// Rebuilds alSendsmsto from all three boxes on any change: Student maps to "Contact",
        /// Father to "FMob" and Mother to "MMob". The Contains checks keep each name at most once,
        /// so repeated events cannot add duplicates.
        /// </summary>
        private void chkTo_CheckedChanged(object sender, EventArgs e)
        {
            if (chkStudent.Checked)
            {
                if (!alSendsmsto.Contains("Contact"))
                    alSendsmsto.Add("Contact");
            }
            else
            {
                if (alSendsmsto.Contains("Contact"))
                    alSendsmsto.Remove("Contact");
            }
            if (chkFather.Checked)
            {
                if (!alSendsmsto.Contains("FMob"))
                    alSendsmsto.Add("FMob");
            }
            else
            {
                if (alSendsmsto.Contains("FMob"))
                    alSendsmsto.Remove("FMob");
            }
            if (chkMother.Checked)
            {
                if (!alSendsmsto.Contains("MMob"))
                    alSendsmsto.Add("MMob");
            }
            else
            {
                if (alSendsmsto.Contains("MMob"))
                    alSendsmsto.Remove("MMob");
            }
        }

        private void txtMessage_TextChanged(object sender, EventArgs e)
        {
            // In SMS mode, input is capped at 600 characters and lblCharCount shows what
            // CreateSMS.smsCharCount reports. In email mode it shows "*".
            if (rdbBySms.Checked)
            {
                txtMessage.MaxLength = 600;
                lblCharCount.Text = CreateSMS.smsCharCount(txtMessage.Text);
            }
            else
                lblCharCount.Text = "*";
        }

        private void chkAttachement_CheckedChanged(object sender, EventArgs e)
        {
            // Ticking opens the file dialog. Cancelling, or choosing a file over 2,097,152 bytes
            // (2 × 1024 × 1024, the 2 MB in the label), unticks the box. That re-enters this
            // handler's else branch and clears the path set just before.
            if (chkAttachement.Checked)
            {
                if (openFileDialog1.ShowDialog() == DialogResult.OK)
                {
                    sAttachmentPath = openFileDialog1.FileName;
                    if (!string.IsNullOrEmpty(sAttachmentPath))
                    {
                        System.IO.FileInfo fi = new System.IO.FileInfo(openFileDialog1.FileName);
                        long size = fi.Length;
                        if (size > 2097152)
                        {
                            getSettings.Message_Warning("Attachment too big, Allow upto 2mb");
                            chkAttachement.Checked = false;
                        }
                        else
                        {
                            txtAttachment.Text = openFileDialog1.SafeFileName;
                        }
                    }
                }
                else
                {
                    chkAttachement.Checked = false;
                }
            }
            else
            {
                // Unticking clears both the shown file name and the path passed to sendEmail.
                txtAttachment.Clear();
                sAttachmentPath = "";
            }
        }
        
    }
}
