/*
 * Lists a batch's unpaid installments up to a chosen date, then prints them as a report or sends
 * reminders by SMS or email. viewOutStandingBath_Click runs a chain of queries and fills the
 * shared `payment` table, which feeds the grid, the print report and, through getSumOfOutstanding,
 * every reminder, so View has to run before Print or Send. Print and email both run worker_DoWork
 * on a BackgroundWorker, and the `task` field ("print" or "send") tells it and
 * worker_RunWorkerCompleted which branch to take. chkTo_CheckedChanged keeps alSendsmsto in step
 * with the Send To boxes, and the SMS path hands that list to clssms.
 */
using System;
using System.Data;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Collections.Generic;
using VELLENO.Class;

namespace VELLENO.Forms
{
    public partial class BatchWiseOutstanding : System.Windows.Forms.Form
    {
        public BatchWiseOutstanding()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Builds the list in stages: students enrolled in the batch, the batch's course and
        /// subject names, payment plans tied to the batch or to those students' multi-course
        /// payments, the unpaid installments due by the as-of date, and the matching student
        /// records filtered by the status boxes. The installments and students are then joined in
        /// memory into `payment`.
        /// </summary>
        private void viewOutStandingBath_Click(object sender, EventArgs e)
        {
            // Replaced on every click before any check, so a rejected click leaves a table with no
            // columns, which btnSendSms_Click reads as "not viewed yet".
            payment = new DataTable();
            // Index 0 is treated as no batch chosen; only later entries go on.
            if (ddlBat.SelectedIndex > 0)
            {
                if (!chkActive.Checked && !chkInactive.Checked && !chkArchive.Checked)
                {
                    getSettings.Message_Warning("Please select at least one option to view the student.");
                }
                else
                {
                    // The combo's display text is kept for the report's Batch parameter in
                    // worker_DoWork.
                    batch = ddlBat.Text;
                    dcet = new DataSet();
                    DataSet dsInfo = new DataSet();
                    DataSet dsInfo2 = new DataSet();
                    DataSet dsInfo3 = new DataSet();
                    DataTable tblLastPayment = new DataTable("lastPayInfo");
                    string[] arrPaId;
                    string strPaId = "0";
                    // Both ID lists start as "0", so an empty result still gives a valid IN list.
                    string strStudId = "0";
                    string courseID = "";

                    // Stored in the field because worker_DoWork later hands it to the report as
                    // its data source.
                    dsConfig = GetData.GetDataAsOut("Configuration");

                    // Only enrolments whose nStatus is 0 or null are gathered.
                    dsInfo = GetData.getInfo("SELECT nStudentID FROM StudentBatch WHERE nBatchID=" + ddlBat.SelectedValue + " AND (nStatus=0 OR nStatus IS NULL)", "StudentBatch");
                    // The first ID is appended straight after the leading "0". For IDs 7 and 9 the
                    // list becomes "07,9", which reads as the numbers 7 and 9. With no rows it
                    // stays "0".
                    for (int i = 0; i < dsInfo.Tables[0].Rows.Count; i++)
                    {
                        if (i < dsInfo.Tables[0].Rows.Count - 1)
                            strStudId = strStudId + dsInfo.Tables[0].Rows[i][0].ToString() + ",";
                        else
                            strStudId = strStudId + dsInfo.Tables[0].Rows[i][0].ToString();
                    }
                    // getting coursename
                    dsInfo = GetData.getInfo("select nCourseID from Batch where nBatchID=" + ddlBat.SelectedValue, "Batch");
                    if (dsInfo.Tables[0].Rows.Count > 0)
                    {
                        courseID = dsInfo.Tables[0].Rows[0][0].ToString();
                    }
                    // Only the first joined row is read, so a course with several subjects passes
                    // one subject name to the report.
                    dsInfo = GetData.getInfo("select c.name, sc.name from Course c inner join SubjectCourse sc on c.CourseID = sc.Course where sc.CourseID=" + courseID, "Batch");
                    if (dsInfo.Tables[0].Rows.Count > 0)
                    {
                        coursename = dsInfo.Tables[0].Rows[0][0].ToString();
                        subjectname = dsInfo.Tables[0].Rows[0][1].ToString();
                    }
                    // A plan counts if it belongs to this batch, or if it has BatchID 0, is marked
                    // MultipleCourseIds and belongs to a student of the batch.
                    dsInfo = GetData.getInfo("select PayID from PaymentDetails where BatchID=" + ddlBat.SelectedValue + " OR( BatchID=0 and StudID IN (" + strStudId + ") and MultipleCourseIds=true)", "PaymentDetails");
                    for (int i = 0; i < dsInfo.Tables[0].Rows.Count; i++)
                    {
                        if (i < dsInfo.Tables[0].Rows.Count - 1)
                            strPaId = strPaId + dsInfo.Tables[0].Rows[i][0].ToString() + ",";
                        else
                            strPaId = strPaId + dsInfo.Tables[0].Rows[i][0].ToString();
                    }
                    arrPaId = strPaId.Split(',');

                    // Getting studlist ..............................
                    DataSet ds = new DataSet();
                    // Name order is the default. Reg_No and InstallmentDate replace it, and any
                    // other combo text falls back to name order.
                    string strsql = " ORDER BY b.FName,b.MName,b.LName";
                    if (cboSortBy.Text.Trim() == "Reg_No")
                        strsql = " ORDER BY b.RegistrationNumber";
                    else if (cboSortBy.Text.Trim() == "InstallmentDate")
                        strsql = " ORDER BY a.InstallmentDate ";

                    // For descending, single-column orders get DESC appended. Name order is
                    // rewritten with DESC on each of the three parts.
                    if (rdbDes.Checked && (cboSortBy.Text.Trim() == "Reg_No" || cboSortBy.Text.Trim() == "InstallmentDate"))
                        strsql = strsql + " DESC";
                    else if (rdbDes.Checked)
                        strsql = " ORDER BY b.FName DESC,b.MName DESC,b.LName DESC";




                    // Keeps installments due on or before the as-of date that are unpaid
                    // (StudPay=0) and have a positive amount. The date goes between # marks in the
                    // MMddyyyy form from getSettings, and the chosen ORDER BY is appended last.
                    strsql = "SELECT a.StudId,a.PayID,a.InstallmentAmount,a.InstallmentDate FROM InstallmentDetails a INNER JOIN StudentReg b ON a.StudId=b.StudId WHERE a.InstallmentDate <= #" + getSettings.get_set_Date_MMddyyyy(dtAsOfDate.Value.Date) + "# AND a.PayID IN(" + strPaId + ")AND a.StudPay=0 AND a.InstallmentAmount>0 " + strsql;
                    ds = GetData.getInfo(strsql, "InstallmentDetails");
                    string strIntId = "0";
                    // Collects the StudId column, not installment IDs. A student with several due
                    // installments appears several times in the list.
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        if (i < ds.Tables[0].Rows.Count - 1)
                            strIntId = strIntId + ds.Tables[0].Rows[i][0].ToString() + ",";
                        else
                            strIntId = strIntId + ds.Tables[0].Rows[i][0].ToString();
                    }
                    // CHECKING FOR MULTIPLELIST


                    object[] col = new object[4] { "StudID", "FName", "LName", "Contact" };
                    object[] alias = new object[4] { "StudID", "FName", "LName", "Contact" };
                    object[] col2 = new object[1] { "StudID" };
                    object[] val = new object[1] { strIntId };
                    object[] opr = new object[1] { "IN" };
                    // Codes 1, 2 and 3 stand for Active, Inactive and Archive. For example, Active
                    // plus Inactive builds "1,2,", and TrimEnd turns it into "1,2". The check
                    // above guarantees at least one code.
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
                    // iif turns the code back into text, and any code other than 1 or 2 shows as
                    // Archive.
                    dsInfo = GetData.getInfo("Select StudID as StudID,FName as FName, MName ,LName as LName,Contact as Contact,iif(StudStatus=1,'Active',iif(StudStatus=2,'Inactive','Archive')) as StudStatus,RegistrationNumber From StudentReg where StudID IN (" + strIntId + ") AND StudStatus IN (" + strStatus.TrimEnd(',') + ")", "StudentReg");

                    ArrayList multilist = new ArrayList();
                    DataSet multidata = new DataSet();
                    // Students with a multi-course payment get a leading "*" on their first name,
                    // so their rows stand out in the grid and the report.
                    multidata = GetData.getInfo("select StudID from PaymentDetails where StudID in (" + strIntId.TrimEnd(',') + ") and MultipleCourseIds=true", "IsMultiSubjectPay");
                    for (int i = 0; i < multidata.Tables[0].Rows.Count; i++)
                        multilist.Add(multidata.Tables[0].Rows[i][0].ToString());

                    for (int j = 0; j < dsInfo.Tables[0].Rows.Count; j++)
                    {
                        if (multilist.Contains(dsInfo.Tables[0].Rows[j][0].ToString()))
                        {
                            dsInfo.Tables[0].Rows[j][1] = "*" + dsInfo.Tables[0].Rows[j][1].ToString();
                        }
                    }
                    // The copy keeps the table name "StudentReg", which the Select below looks up.
                    dsInfo2.Tables.Add(dsInfo.Tables[0].Copy());
                    string strBatch = "";
                    string strenroll = "";
                    string strRegNo = "";
                    string strname = "";
                    string strstatus = "";
                    int intAmt = 0;
                    DateTime dtdate = new DateTime();
                    string contact = "";
                    // Order matters: rows are filled by index (dr2[0] to dr2[8]), and the grid
                    // hides columns by index. The table name matches the report table that
                    // worker_DoWork fills.
                    payment.TableName = "tblBatchWiseOutstanding";
                    payment.Columns.Add("EnrollmentNo", Type.GetType("System.Int32"));
                    payment.Columns.Add("StudentName", Type.GetType("System.String"));
                    payment.Columns.Add("RegistrationNumber", Type.GetType("System.String"));
                    payment.Columns.Add("Phone", Type.GetType("System.String"));
                    payment.Columns.Add("InstallmentAmount", Type.GetType("System.Int32"));
                    payment.Columns.Add("InstallmentDate", Type.GetType("System.DateTime"));
                    payment.Columns.Add("Course", Type.GetType("System.String"));
                    payment.Columns.Add("BatchName", Type.GetType("System.String"));
                    payment.Columns.Add("StudStatus", Type.GetType("System.String"));

                    // One output row per unpaid installment, so a student with three due
                    // installments gives three rows, in the SQL order.
                    foreach (DataRow dr in ds.Tables["InstallmentDetails"].Rows)
                    {
                        strBatch = "";
                        strenroll = dr["StudID"].ToString();
                        // Students removed by the status filter find no match here, so their
                        // installments are dropped.
                        DataRow[] drCollection = dsInfo2.Tables["StudentReg"].Select("StudID = '" + strenroll + "'");
                        if (drCollection.Length == 1)
                        {
                            // An empty middle name leaves two spaces between first and last name.
                            strname = drCollection[0]["FName"].ToString() + " " + drCollection[0]["MName"].ToString() + " " + drCollection[0]["LName"].ToString();
                            strstatus = drCollection[0]["StudStatus"].ToString();
                            strRegNo = drCollection[0]["RegistrationNumber"].ToString();
                            contact = drCollection[0]["Contact"].ToString();

                            // Convert.ToInt32 rounds a fractional amount to the nearest whole
                            // number, with halves going to the even number. For example, 1250.5
                            // becomes 1250.
                            intAmt = Convert.ToInt32(dr["InstallmentAmount"]);
                            dtdate = Convert.ToDateTime(dr["InstallmentDate"]);

                            DataRow dr2 = payment.NewRow();
                            dr2[0] = strenroll;
                            dr2[1] = strname;
                            dr2[2] = strRegNo;
                            dr2[3] = contact;
                            dr2[4] = intAmt;
                            dr2[5] = dtdate;
                            dr2[6] = coursename;
                            // strBatch is reset for each row and never set, so BatchName is always
                            // empty.
                            dr2[7] = strBatch;
                            dr2[8] = strstatus;
                            payment.Rows.Add(dr2);
                        }
                    }
                    DataView tblView = new DataView(payment);
                    if (payment.Rows.Count == 0)
                    {
                        dgvOutstanding.Columns.Clear();
                        getSettings.Message_Warning("No outstanding installments found in selected batch.");
                    }
                    else
                    {
                        // The grid binds to a copy in dcet, so grid changes do not reach
                        // `payment`.
                        dcet.Tables.Add(tblView.Table.Copy());
                        DateTime dt = new DateTime();
                        for (int i = 0; i < dcet.Tables[0].Rows.Count; i++)
                        {
                            dt = Convert.ToDateTime(dcet.Tables[0].Rows[i][5]);
                            dcet.Tables[0].Rows[i][5] = dt;
                        }
                        dgvOutstanding.DataSource = dcet.Tables[0];
                        foreach (DataGridViewColumn dc in dgvOutstanding.Columns)
                        {
                            // Header sorting is turned off, so the grid keeps the SQL order chosen
                            // by the sort controls.
                            dc.SortMode = DataGridViewColumnSortMode.NotSortable;
                        }
                        // Hides EnrollmentNo, Course and BatchName by position.
                        dgvOutstanding.Columns[0].Visible = false;
                        dgvOutstanding.Columns[6].Visible = false;
                        dgvOutstanding.Columns[7].Visible = false;
                        dgvOutstanding.Columns[1].HeaderText = "Student Name";
                        dgvOutstanding.Columns[2].HeaderText = "Reg. No.";
                        dgvOutstanding.Columns[3].HeaderText = "Phone";
                        dgvOutstanding.Columns[4].HeaderText = "Installment Amount";
                        dgvOutstanding.Columns[5].HeaderText = "Installment date";
                        dgvOutstanding.Columns[5].DefaultCellStyle.Format = getSettings.s_sDateFormat;
                        dgvOutstanding.Columns[6].HeaderText = "Last Pay Date";
                        dgvOutstanding.Columns[8].HeaderText = "Status";
                    }
                }
            }
            else
            {
                getSettings.Message_Warning("Please select batch.");
                ddlBat.Focus();
            }
        }

        /// <summary>
        /// Seeds alSendsmsto with "Contact" to match chkStudent, which is checked at design time.
        /// The Send To handlers are attached only after that, so the start state is set directly.
        /// ddlBat is filled from Batch, showing BatchName and using nBatchID as the value.
        /// </summary>
        private void BatchWiseOutstanding_Load(object sender, EventArgs e)
        {
            alSendsmsto.Add("Contact");
            chkFather.CheckedChanged += new System.EventHandler(this.chkTo_CheckedChanged);
            chkMother.CheckedChanged += new System.EventHandler(this.chkTo_CheckedChanged);
            chkStudent.CheckedChanged += new System.EventHandler(this.chkTo_CheckedChanged);
            dtAsOfDate.CustomFormat = getSettings.s_sDateFormat;
            dtAsOfDate.Format = DateTimePickerFormat.Custom;
            GetData.Fillcombo(ddlBat, "Batch", "BatchName", "nBatchID", true, "BatchName");
            getSettings.AvoidOverWriteOnGrid(dgvOutstanding);
            obj.process = new processing();
        }

        private void BatchWiseOutstanding_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// `task` is set to "print" before the worker starts, because both worker handlers branch
        /// on it. The report form is created here and given its parameters and data in
        /// worker_DoWork. GlobalClass.showProcess is set true here and cleared in
        /// worker_RunWorkerCompleted around the modal obj.process dialog.
        /// </summary>
        private void btnPrint_Click(object sender, EventArgs e)
        {
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            this.task = "print";
            process = new processing();
            GlobalClass.showProcess = true;
            worker = new BackgroundWorker();
            worker.DoWork += new DoWorkEventHandler(worker_DoWork);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            worker.RunWorkerAsync();
            obj.process.ShowDialog();
        }

        private void gdvOutstandings_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {

        }

        /// <summary>
        /// SMS shows the Send To group and hides the subject, and email does the reverse. The two
        /// radios share a group box, so this handler sees every switch.
        /// </summary>
        private void rdbBySms_CheckedChanged(object sender, EventArgs e)
        {
            if (rdbBySms.Checked == true)
            {
                label5.Visible = false;
                txtSubject.Visible = false;
                grpSendTo.Visible = true;
            }
            else
            {
                grpSendTo.Visible = false;
                label5.Visible = true;
                txtSubject.Visible = true;
            }
        }

        /// <summary>
        /// Reads the institute name from the first column of the first Configuration row. The local
        /// dsConfig hides the field, so the field set by View stays as it was. If there are no
        /// rows, instituteName keeps its previous value.
        /// </summary>
        private void GetConfiguration()
        {
            DataSet dsConfig = new DataSet();
            dsConfig = GetData.GetDataAsOut("Configuration");
            if (dsConfig.Tables[0].Rows.Count > 0)
            {
                instituteName = dsConfig.Tables[0].Rows[0][0].ToString();
            }

        }

        /// <summary>
        /// Runs on the worker thread and reads txtSubject, txtMessage and dtAsOfDate from there.
        /// </summary>
        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            if (task == "send")
            {
                DateTime outDate = new DateTime();
                sentemail = false;
                status = 0;
                // An empty subject returns before any email is sent. worker_RunWorkerCompleted
                // then asks for a subject.
                if (txtSubject.Text.Trim() == "")
                {
                    return;
                }
                int totemails = 0;
                int unsent = 0;
                int totalrecepients=0;
                // Each student's message is the template with exact-case tokens replaced. For
                // example, Outstanding 3000 turns "[amount]" into "3000", and [date] takes the
                // dd-MMM-yyyy form.
                for (int i = 0; i < dtOutstanding.Rows.Count; i++)
                {
                    outDate = Convert.ToDateTime(dtOutstanding.Rows[i]["Date"]);
                     strmessage = txtMessage.Text.Trim();
                    strmessage = strmessage.Replace("[Institute]", instituteName);
                    strmessage = strmessage.Replace("[date]", outDate.ToString("dd-MMM-yyyy"));
                    strmessage =  strmessage.Replace("[amount]",dtOutstanding.Rows[i]["Outstanding"].ToString());
                    string studid = dtOutstanding.Rows[i]["StudId"].ToString();
                    // Status 1 counts as sent, 2 as unsent and the loop goes on, and anything else
                    // stops the loop and clears sentemail. For example, statuses 1, 2, 1 give
                    // Total 3, Sent 2 and Unsent 1 and a success message. A third status of 0
                    // instead ends with the error message, although one email already went out.
                    status = clsemails.sendEmail(studid, strmessage, txtSubject.Text.Trim(), "");
                    totalrecepients++;
                    if (status == 1)
                    {
                        sentemail = true;
                        totemails++;
                    }
                    else if (status == 2)
                    {
                        unsent++;
                    }
                    else
                    {
                        sentemail = false;
                        break;
                    }
                }
                // Read on the UI thread by worker_RunWorkerCompleted.
                sEmailMessage = "Total Recipents " + totalrecepients + " , Sent Emails " + totemails + ", Unsent Emails " + unsent;
            }
            else
            {
                // Parameter names pair with values by index, so both arrays must keep the same
                // order.
                obj.studReceipt.paramNames = new object[4];
                obj.studReceipt.paramValues = new object[4];
                obj.studReceipt.paramNames[0] = "dt";
                obj.studReceipt.paramNames[1] = "Batch";
                obj.studReceipt.paramNames[2] = "course";
                obj.studReceipt.paramNames[3] = "subject";
                obj.studReceipt.paramValues[0] = dtAsOfDate.Value;
                obj.studReceipt.paramValues[1] = batch;
                obj.studReceipt.paramValues[2] = coursename;
                obj.studReceipt.paramValues[3] = subjectname;
                Reports.RptReports.BatchWiseOutstandings obj1 = new Reports.RptReports.BatchWiseOutstandings();
                // Fills the report's Images table with the logo and tblBatchWiseOutstanding with
                // `payment`, then gives it the configuration set stored by View.
                obj1.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                obj1.Database.Tables["tblBatchWiseOutstanding"].SetDataSource(payment);
                obj1.SetDataSource(dsConfig);
                obj.studReceipt.crystalReport = obj1;
            }
        }

        /// <summary>
        /// Runs on the UI thread after either task. For "send" only the email path gets here. For
        /// "print" it shows the prepared report form.
        /// </summary>
        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            GlobalClass.showProcess = false;
            if (e.Error != null)
            {
                getSettings.Message_Error(e.Error.Message);
                return;
            }
            if (task == "send")
            {
                if (rdbByEmail.Checked == true)
                {
                    if (txtSubject.Text.Trim() == "")
                    {
                        getSettings.Message_Warning("Please enter subject.");
                        txtSubject.Focus();
                    }
                    else
                    {
                        if (sentemail == true)
                        {
                            getSettings.Message_Success_Info(sEmailMessage);
                        }
                        else
                        {
                            getSettings.Message_Error("Could not send emails. Please check your internet connection or verify that you are using valid smtp settings.");
                        }
                    }
                }

            }
            else
                obj.studReceipt.Show();
        }

        /// <summary>
        /// Collapses `payment` into one row per student, holding the total of all due installments
        /// and the latest due date. Rows are sorted by EnrollmentNo and then by InstallmentDate
        /// descending, so the first row seen for each student carries the latest date. For example,
        /// 1000 and 1500 due for student 12 give one row: 12, 2500 and the later date.
        /// </summary>
        private DataTable getSumOfOutstanding()
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("StudId", typeof(int));
            // The date is kept as a string and parsed back with Convert.ToDateTime by the senders,
            // both using the current culture.
            dt.Columns.Add("Date", typeof(string));
            dt.Columns.Add("Outstanding", typeof(int));

            // Holds the IDs already written, so later rows of the same student are skipped.
            ArrayList check = new ArrayList();
            int outstand = 0;

            DataRow[] drCollection = payment.Select("","EnrollmentNo,InstallmentDate DESC");
            DataRow drNew = null;
            for (int i = 0; i < drCollection.Length; i++)
            {
                if (!check.Contains(drCollection[i]["EnrollmentNo"].ToString()))
                {
                    drNew = dt.NewRow();
                    object objSumPaid = payment.Compute("SUM(InstallmentAmount)", "EnrollmentNo=" + Convert.ToInt32(drCollection[i]["EnrollmentNo"].ToString()));
                    outstand = Convert.ToInt32(objSumPaid);
                    drNew["StudId"] = Convert.ToInt32(drCollection[i]["EnrollmentNo"].ToString());
                    drNew["Date"] = drCollection[i]["InstallmentDate"].ToString();
                    drNew["Outstanding"] = outstand;
                    dt.Rows.Add(drNew);
                    check.Add(drCollection[i]["EnrollmentNo"].ToString());
                }
            }
            return dt;
        }

        /// <summary>
        /// Local status and strStatus hide the fields of the same names. GetConfiguration refreshes
        /// instituteName for the [Institute] token. Sending is refused until a batch is chosen and
        /// View has built `payment`.
        /// </summary>
        private void btnSendSms_Click(object sender, EventArgs e)
        {
            dtOutstanding = null;
            int status = 0;
            string strStatus = "";
            GetConfiguration();
            studID = "0";
            strSmsString = "";
            strmessage = "";
            task="send";
            if (ddlBat.SelectedIndex == 0)
            {
                getSettings.Message_Warning("Please select batch");
            }
            else if (payment == null || payment.Columns.Count == 0)
            {
                getSettings.Message_Warning("Please view the outstanding installments first.");
            }
            else
            {
                dtOutstanding = getSumOfOutstanding();


                for (int i = 0; i < dtOutstanding.Rows.Count; i++)
                {
                    studID = studID + dtOutstanding.Rows[i]["StudId"].ToString() + ",";
                }

                ArrayList al = new ArrayList();

                if (rdbBySms.Checked == true)
                {
                    // One log slot per student, filled only for students whose SMS went out.
                    string[] smsstring = new string[dtOutstanding.Rows.Count];
                    if (chkMother.Checked == false && chkFather.Checked == false && chkStudent.Checked == false)
                    {
                        getSettings.Message_Warning("Please select at least one sms 'send to' option.");
                        chkStudent.Focus();
                    }
                    else
                    {
                        DateTime outDate = new DateTime();
                        for (int i = 0; i < dtOutstanding.Rows.Count; i++)
                        {
                            outDate = Convert.ToDateTime(dtOutstanding.Rows[i]["Date"]);
                            // Gives clssms the live list kept by chkTo_CheckedChanged.
                            clssms.alSendTo = alSendsmsto;
                            strmessage = txtMessage.Text.Trim();
                            strmessage = strmessage.Replace("[Institute]", instituteName);
                            strmessage = strmessage.Replace("[date]", outDate.ToString("dd-MMM-yyyy"));
                            strmessage = strmessage.Replace("[amount]", dtOutstanding.Rows[i]["Outstanding"].ToString());
                            string studid = dtOutstanding.Rows[i]["StudId"].ToString();
                            // The configured mode chooses the route. Any other mode sends nothing
                            // for that student and leaves its slot null.
                            if (clssms.smsmode == "ServerString")
                            {
                                strSmsString = clssms.sendsms(studid, strmessage, ref status);
                                // A single "ERROR" ends the whole send after logging the recipients
                                // already sent to.
                                strStatus = clssms.SendSMSBulk(strSmsString);
                                // A single "ERROR" ends the whole run after logging the slots
                                // filled so far.
                                if (strStatus == "ERROR")
                                {
                                    clssms.Insert_SMSDetails(smsstring, clssms.smsmode, "Payment");
                                    getSettings.Message_Error("Could not send message. Please check your internet connection Or Invalid URL.");
                                    lblSendingStatus.Text = "";
                                    return;
                                }
                                // The log entry is the provider string with the student ID
                                // appended.
                                smsstring[i] = strSmsString + "&stud_id=" + studid;
                            }
                            else if (clssms.smsmode == "GSM")
                            {
                                // If the phone fails, the method returns at once and the earlier
                                // GSM sends are not logged.
                                bool b = clssms.sendGsmSms(strmessage, studid);
                                if (!b)
                                {
                                    getSettings.Message_Error("Could not connect to the phone");
                                    return;
                                }
                                // The GSM log records the raw template text, not the filled
                                // message.
                                smsstring[i] = "text=" + txtMessage.Text.Trim() + "&stud_id=" + studid;

                            }
                        }


                        // Success is reported only when the log insert returns true.
                        if (clssms.Insert_SMSDetails(smsstring, clssms.smsmode, "Payment"))
                            getSettings.Message_Success_Info("Message sent successfully");
                    }
                }
                else if (rdbByEmail.Checked == true)
                {
                    // Email goes through worker_DoWork with task "send", set above. The modal
                    // dialog here is `process`, not obj.process.
                    process = new processing();
                    GlobalClass.showProcess = true;
                    worker = new BackgroundWorker();
                    worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    worker.RunWorkerAsync();
                    process.ShowDialog();
                }

            }

        }

        private void webBrowser1_DocumentCompleted(object sender, WebBrowserDocumentCompletedEventArgs e)
        {
            // Shows the body HTML of whatever page webBrowser1 last finished loading.
            string smsStatus = webBrowser1.Document.Body.InnerHtml;
            getSettings.Message_Success_Info("Response from SMS service provider. \n" + smsStatus);
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            // Restores the same template that the text box starts with.
            txtMessage.Text = "Your installment of [amount] is due on [date] at [Institute].";
        }

        /// <summary>
        /// Rebuilds alSendsmsto from all three boxes on any change: Student maps to "Contact",
        /// Father to "FMob" and Mother to "MMob". The Contains checks keep each key in the list at
        /// most once.
        /// </summary>
        private void chkTo_CheckedChanged(object sender, EventArgs e)
        {
            if (chkStudent.Checked == true)
            {
                if (!alSendsmsto.Contains("Contact"))
                    alSendsmsto.Add("Contact");
            }
            else
            {
                if (alSendsmsto.Contains("Contact"))
                    alSendsmsto.Remove("Contact");
            }
            if (chkFather.Checked == true)
            {
                if (!alSendsmsto.Contains("FMob"))
                    alSendsmsto.Add("FMob");
            }
            else
            {
                if (alSendsmsto.Contains("FMob"))
                    alSendsmsto.Remove("FMob");
            }
            if (chkMother.Checked == true)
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
       
    }
}
