/*
 * Builds a course-wise payment-received report. The View button checks the inputs and starts a
 * BackgroundWorker, and it shows a modal progress dialog until the worker's completion handler
 * closes it. The worker queries PaymentDetails, InstallmentDetails, SubjectCourse and StudentReg
 * to build a StudentWisePayments table plus student, configuration and multi-course tables. It
 * binds them to a Crystal report that it hands to a receipt form created before the worker starts.
 * The completion handler then either shows that form or disposes it. Changing either date picker
 * or the course refreshes a red label with the latest payment date in the range, and a date later
 * than today is pulled back to today.
 */
using System;
using System.Windows.Forms;
using VELLENO.Class;
using System.Data;
using VELLENO.Reports.RptReports;
using System.ComponentModel;
using System.Collections;

namespace VELLENO.Forms
{
    public partial class CourseWisePayments : Form
    {
        Validation val = new Validation();
        BackgroundWorker worker;
        processing process;
        ObjectClass obj = new ObjectClass();
        clsGetData GetData = new clsGetData();
        string subjects = "";
        string coursename = "", courseid = "";
        /// <summary>
        /// Set by worker_DoWork and read by worker_RunWorkerCompleted, so it must be assigned
        /// before the worker finishes; false leads to the "No payments found" message.
        /// </summary>
        bool paymentfound = false;
        /// <summary>
        /// restrictDt and strRestrictDt hand the changed date and which picker changed it ("todate"
        /// means dateTimePicker2) from the ValueChanged handlers to funRestrDt.
        /// </summary>
        DateTime restrictDt;
        string strRestrictDt = "";
        string strStatus = "";
        /// <summary>
        /// Only meaningful when paymentfound is true; the completion handler checks paymentfound
        /// first, so a stale value from an earlier run is never read alone.
        /// </summary>
        bool noStudent = false;
        /// <summary>
        /// At most one of these two is non-empty; they are passed as the AscSortField and
        /// DesSortField report parameters.
        /// </summary>
        string pAscSortField = "";
        string pDesSortField = "";

        public CourseWisePayments()
        {
            InitializeComponent();
        }

        private void comButton1_Click(object sender, EventArgs e)
        {
            // A fresh ObjectClass and receipt form are created on every click because the
            // completion handler disposes the form whenever no report is produced.
            obj = new ObjectClass();
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            process = new processing();
            // Index 0 is treated as "no course chosen", so only a real selection passes.
            if (cmbCourse.SelectedIndex > 0)
            {
                // dateTimePicker2 is the From date and dateTimePicker1 the To date, matching the
                // labels beside them.
                if (dateTimePicker2.Value.Date > dateTimePicker1.Value.Date)
                {
                   getSettings.Message_Warning("'From' date should not be greater than 'To' date.");
                }
                else if((chkActive.Checked==false)&&(chkInactive.Checked==false)&&(chkArchive.Checked==false))
                {
                    getSettings.Message_Warning("Select at least one of the option for report generation.");
                }
                else
                {
                    coursename = cmbCourse.Text;
                    courseid = cmbCourse.SelectedValue.ToString();
                    // Both fields are cleared first so a sort choice from an earlier run does not
                    // carry over when no sort field is selected now.
                    pAscSortField = pDesSortField = "";
                    if (cboSortBy.SelectedIndex >= 0)
                    {
                        if (rdbAsc.Checked)
                            pAscSortField = cboSortBy.Text;
                        else
                            pDesSortField = cboSortBy.Text;
                    }

                    worker = new BackgroundWorker();
                    worker.DoWork += new DoWorkEventHandler(worker_DoWork);
                    worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
                    worker.RunWorkerAsync();
                    // ShowDialog blocks this handler until worker_RunWorkerCompleted calls
                    // process.Close(), so the progress dialog stays up for the whole query.
                    process.ShowDialog();
                }
            }
            else
            {
               getSettings.Message_Warning("Please select course.");
                cmbCourse.Focus();
            }
        }

        private void CourseWisePayments_Load(object sender, EventArgs e)
        {
            dateTimePicker1.Format = DateTimePickerFormat.Custom;
            dateTimePicker2.Format = DateTimePickerFormat.Custom;
            // Both pickers show dates in the application-wide format, which is also used to print
            // the last payment date.
            dateTimePicker1.CustomFormat = getSettings.s_sDateFormat;
            dateTimePicker2.CustomFormat = getSettings.s_sDateFormat;
            // Loading the course list before getLastPayDate lets the label reflect the initial
            // course and date range.
            GetData.Fillcombo(cmbCourse, "Course", "Name", "CourseID", true, "Name");
            getLastPayDate();
        }

        /// <summary>
        /// Updates lblShowLastPaymentDate with the largest PayDate having a non-zero StudPay
        /// between the two picked dates, narrowed to the selected course when one is chosen; it
        /// clears the label when MAX returns no value.
        /// </summary>
        void getLastPayDate()
        {
            string query = "";
            string whereString = "";            
            // The dates are written as #-delimited date literals built by
            // getSettings.get_set_Date_MMddyyyy.
            whereString = " AND id.PayDate BETWEEN #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker1.Value.Date) + "# AND #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker2.Value.Date) + "# ";
            if (cmbCourse.SelectedIndex > 0)
                whereString += " AND sc.Course=" + Convert.ToInt32(cmbCourse.SelectedValue);
            query = "SELECT MAX( id.PayDate) FROM (SubjectWisePaymentDistrinbution swpd INNER JOIN InstallmentDetails id ON swpd.InstID = id.InstID) INNER JOIN SubjectCourse sc ON swpd.SubjectID = sc.CourseID WHERE id.StudPay<>0 " + whereString;
            DataSet ds = GetData.getInfo(query, "InstallmentDetails");
            DateTime dtDate = new DateTime();
            // MAX over no rows still returns one row whose value is empty, which is why only the
            // string is tested and not the row count.
            if (!string.IsNullOrEmpty(ds.Tables[0].Rows[0][0].ToString()))
            {
                dtDate = Convert.ToDateTime(ds.Tables[0].Rows[0][0].ToString());
                lblShowLastPaymentDate.Text = "Last Payment Taken :" + dtDate.ToString(getSettings.s_sDateFormat);
            }
            else
                lblShowLastPaymentDate.Text = "";
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// Runs on the worker thread and fills obj.studReceipt with a ready report; its results
        /// reach the UI only through paymentfound, noStudent and obj.
        /// </summary>
        void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            DataSet pCourse = new DataSet();
            DataSet pCourseWisePayment = new DataSet();
            DataSet ds = new DataSet();
            DataSet Stud = new DataSet();
            DataSet studhold = new DataSet();
            DataSet multipleids = new DataSet();
            ArrayList multiIds = new ArrayList();
            // Each id list starts as "0" so the IN clause stays valid when a query returns
            // nothing; ids are appended without a separator after the seed, so ids 12 and 15 give
            // "012,15," and then "012,15" after TrimEnd.
            string studids = "0";
            string payids = "0";
            string installids = "0";
            string studholdids = "0";
            string ids = "0";
            int i;

            // Collects every SubjectCourse CourseID with a positive id under the selected course;
            // these are the course ids PaymentDetails refers to.
            pCourse = GetData.getInfo("select CourseID from SubjectCourse where Course=" + Convert.ToInt32(courseid) + " and CourseID>0", "SubjectCourse");
            //Begin:Get Course IDS
            for (i = 0; i < pCourse.Tables[0].Rows.Count; i++)
            {
                ids = ids + pCourse.Tables[0].Rows[i][0].ToString() + ",";
            }
            //End:Get Course IDS

            //Begin:Get Payment Ids...
            pCourse = GetData.getInfo("select PayID from PaymentDetails where CourseID IN (" + ids.TrimEnd(',') + ") and MultipleCourseIds=false", "PaymentDetails");
            for (i = 0; i < pCourse.Tables[0].Rows.Count; i++)
            {
                payids = payids + pCourse.Tables[0].Rows[i][0].ToString() + ",";
                // multiIds keeps the PayIDs of payments not marked MultipleCourseIds, and the
                // single-course branch below keeps only installment rows whose PayID is in this
                // list.
                multiIds.Add(pCourse.Tables[0].Rows[i][0].ToString());
            }
            //End:Get Payment Ids...
            pCourse = GetData.getInfo("select StudID from PaymentDetails where CourseID IN (" + ids.TrimEnd(',') + ")", "PaymentDetails");
            //Begin:Get Student ids.
            for (i = 0; i < pCourse.Tables[0].Rows.Count; i++)
            {
                studids = studids + pCourse.Tables[0].Rows[i][0].ToString() + ",";
            }
            studids = studids.TrimEnd(',');
            //End:Get Student ids.
            pCourseWisePayment = new DataSet();
            //Begin:Get Payment Details
            pCourseWisePayment = GetData.getInfo("select PayID,StudID,StudPay,InstallmentAmount,PayDate,InstallmentDate,ReceiptNo,ChequeNo,BankName,InstID from InstallmentDetails where StudID in(" + studids + ") and StudPay>0 and PayDate between #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker2.Value.Date) + "# and #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker1.Value.Date) + "#", "InstallmentDetails");
            //End:Get Payment Details
            pCourse = GetData.getInfo("select StudID from PaymentDetails where CourseID IN (" + ids.TrimEnd(',') + ") and MultipleCourseIds=true", "PaymentDetails");
            //Begin:Get Student ids.
            for (i = 0; i < pCourse.Tables[0].Rows.Count; i++)
            {
                studholdids = studholdids + pCourse.Tables[0].Rows[i][0].ToString() + ",";
            }
            // Installments in the date range for students whose payment spans several courses.
            pCourse = GetData.getInfo("select InstID from InstallmentDetails where StudID IN (" + studholdids.TrimEnd(',') + ") and StudPay>0 and PayDate between #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker2.Value.Date) + "# and #" + getSettings.get_set_Date_MMddyyyy(dateTimePicker1.Value.Date) + "#", "InstallmentDetails");
            //End:Get Student ids.
            //Begin:Get Installment Ids...
            for (i = 0; i < pCourse.Tables[0].Rows.Count; i++)
            {
                installids = installids + pCourse.Tables[0].Rows[i][0].ToString() + ",";
            }
            //End:Get Installment Ids...
            if (pCourseWisePayment.Tables[0].Rows.Count > 0)
            {
                paymentfound = true;
                System.Data.DataTable PaymentRec = new DataTable();
                PaymentRec.TableName = "StudentWisePayments";
                PaymentRec.Columns.Add("PayID", Type.GetType("System.Int32"));
                PaymentRec.Columns.Add("StudID", Type.GetType("System.Int32"));
                PaymentRec.Columns.Add("StudPay", Type.GetType("System.Int32"));
                PaymentRec.Columns.Add("InstallmentAmount", Type.GetType("System.Int32"));
                PaymentRec.Columns.Add("PayDate", Type.GetType("System.DateTime"));
                PaymentRec.Columns.Add("InstallmentDate", Type.GetType("System.DateTime"));
                PaymentRec.Columns.Add("ReceiptNo", Type.GetType("System.String"));
                PaymentRec.Columns.Add("ChequeNo", Type.GetType("System.String"));
                PaymentRec.Columns.Add("BankName", Type.GetType("System.String"));
                PaymentRec.Columns.Add("Subject", Type.GetType("System.String"));
                PaymentRec.Columns.Add("InstID", Type.GetType("System.Int32"));
                bool i_ismultiIds = false;
                // Each installment row becomes one report row, or is skipped by continue when no
                // subject for this course can be found for it.
                foreach (DataRow drInstDetails in pCourseWisePayment.Tables["InstallmentDetails"].Rows)
                {
                    subjects = "";
                    ids = "0";
                    DataRow drow = PaymentRec.NewRow();
                    drow["PayID"] = drInstDetails[0];
                    drow["StudID"] = drInstDetails[1];
                    drow["StudPay"] = drInstDetails[2];
                    drow["InstallmentAmount"] = drInstDetails[3];
                    drow["PayDate"] = drInstDetails[4];
                    drow["InstallmentDate"] = drInstDetails[5];
                    drow["ReceiptNo"] = drInstDetails[6];
                    drow["ChequeNo"] = drInstDetails[7];
                    drow["BankName"] = drInstDetails[8];
                    drow["InstID"] = drInstDetails[9];
                    // Whether the student's payment covers several courses decides how the Subject
                    // column is filled; when no PaymentDetails row is found, i_ismultiIds keeps
                    // the value from the previous row.
                    ds = GetData.getInfo("select MultipleCourseIds from PaymentDetails where StudID=" + drInstDetails[1], "PaymentDetails");
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        i_ismultiIds= Convert.ToBoolean(ds.Tables[0].Rows[0][0]);

                    }
                    if (i_ismultiIds)
                    {
                        // For a multi-course payment, the subjects are the distribution rows of
                        // this installment with a positive PaidAmount.
                        Stud = GetData.getInfo("select SubjectID from SubjectWisePaymentDistrinbution where InstID=" + drInstDetails[9]+" and PaidAmount>0", "SubjectWisePaymentDistrinbution");
                        if (Stud.Tables[0].Rows.Count > 0)
                        {
                            for (i = 0; i < Stud.Tables[0].Rows.Count; i++)
                            {
                                ids = ids + Stud.Tables[0].Rows[i][0].ToString() + ",";
                            }
                        }
                        // Only subjects belonging to the selected course are named; if none match,
                        // the installment is left out of the report.
                        Stud = GetData.getInfo("select Name from SubjectCourse where CourseID in(" + ids.TrimEnd(',') + ") and Course=" + Convert.ToInt32(courseid), "SubjectCourse");
                        if (Stud.Tables[0].Rows.Count > 0)
                        {
                            for (int j = 0; j < Stud.Tables[0].Rows.Count; j++)
                            {
                                subjects = subjects + Stud.Tables[0].Rows[j][0].ToString() + ",";
                            }
                        }
                        else
                            continue;
                        drow["Subject"] = subjects.TrimEnd(',');
                    }
                    else
                    {
                        // For a single-course payment, the Subject column gets the name of the
                        // SubjectCourse row the payment's CourseID points to.
                        if (multiIds.Contains(drInstDetails[0].ToString()))
                        {
                            Stud = GetData.getInfo("select Name from SubjectCourse where CourseID= (select CourseID from PaymentDetails where PayID=" + drInstDetails[0] + ")", "PaymentDetails");
                            if (Stud.Tables[0].Rows.Count > 0)
                            {
                                subjects = Stud.Tables[0].Rows[0][0].ToString();
                                drow["Subject"] = subjects;
                            }
                        }
                        else
                            continue;
                    }
                    PaymentRec.Rows.Add(drow);
                }
                DataView dv = new DataView(PaymentRec);
                dv.Sort = "PayDate ASC";
                // Ticked boxes map to status codes 1, 2 and 3; with Active and Inactive ticked the
                // string is "1,2,", trimmed to "1,2" in the query.
                strStatus = "";
                if (chkActive.Checked)
                {
                    strStatus = "1,";
                }
                if (chkInactive.Checked)
                {
                    strStatus = strStatus + "2,";
                }
                if (chkArchive.Checked)
                {
                    strStatus = strStatus + "3";
                }
                // The iif chain turns StudStatus into text: 1 is Active, 2 is Inactive and any
                // other code is Archive.
                Stud = GetData.getInfo("Select StudID as StudID,FName as FName,LName as LName,Contact as Contact,RegistrationNumber as RegistrationNumber,iif(StudStatus=1,'Active',iif(StudStatus=2,'Inactive','Archive')) as StudStatus From StudentReg where StudID IN (" + studids + ") AND StudStatus IN (" + strStatus.TrimEnd(',') + ")", "StudentReg");
                // Payments were found but no student matches the ticked statuses, so no report is
                // built.
                if (Stud.Tables[0].Rows.Count < 1)
                {
                    noStudent = true;
                }
                else
                {
                    noStudent = false;
                    ArrayList multiStudIds = new ArrayList();
                    multipleids = GetData.getInfo("select StudID from PaymentDetails where StudID in (" + studids + ") and MultipleCourseIds=true", "IsMultiSubjectPay");
                    for (i = 0; i < multipleids.Tables[0].Rows.Count; i++)
                    {
                        multiStudIds.Add(multipleids.Tables[0].Rows[i][0].ToString());
                    }
                    for (i = 0; i < Stud.Tables[0].Rows.Count; i++)
                    {
                        if (multiStudIds.Contains(Stud.Tables[0].Rows[i][0].ToString()))
                        {
                            // Students with a multi-course payment get "*" in front of their first
                            // name in the report.
                            Stud.Tables[0].Rows[i][1] = "*" + Stud.Tables[0].Rows[i][1].ToString();
                        }
                    }
                    // studhold collects three copied tables in this order: matching students,
                    // institute configuration and the per-student multi-course flags; the report
                    // receives all of them at once below.
                    studhold.Tables.Add(Stud.Tables[0].Copy());

                    Stud = GetData.getInfo("select InstituteName,Phone,logo,address,logoimg,Tax from Configuration", "Configuration");
                    studhold.Tables.Add(Stud.Tables[0].Copy());

                    Stud = GetData.getInfo("select StudID,MultipleCourseIds as Status from PaymentDetails where StudID in (" + studids + ")", "IsMultiSubjectPay");
                    studhold.Tables.Add(Stud.Tables[0].Copy());

                    // Both arrays hold five entries and index n of paramNames pairs with index n
                    // of paramValues; "from" is dateTimePicker2 and "to" is dateTimePicker1.
                    obj.studReceipt.paramNames = new object[5];
                    obj.studReceipt.paramValues = new object[5];
                    obj.studReceipt.paramNames[0] = "cname";
                    obj.studReceipt.paramNames[1] = "from";
                    obj.studReceipt.paramNames[2] = "to";
                    obj.studReceipt.paramNames[3] = "AscSortField";
                    obj.studReceipt.paramNames[4] = "DesSortField";
                    obj.studReceipt.paramValues[0] = coursename;
                    obj.studReceipt.paramValues[1] = dateTimePicker2.Value;
                    obj.studReceipt.paramValues[2] = dateTimePicker1.Value;
                    obj.studReceipt.paramValues[3] = pAscSortField;
                    obj.studReceipt.paramValues[4] = pDesSortField;
                    coursewisepaymentrceived rptDoc = new coursewisepaymentrceived();                    
                    // The Images and StudentWisePayments tables are set individually before
                    // SetDataSource binds the studhold DataSet.
                    rptDoc.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                    rptDoc.Database.Tables["StudentWisePayments"].SetDataSource(dv.Table);
                    rptDoc.SetDataSource(studhold);
                    obj.studReceipt.crystalReport = rptDoc;
                }
            }
            else
            {
                paymentfound = false;
            }
        }


        /// <summary>
        /// Runs after DoWork ends, whether it finished or threw; the progress dialog is closed
        /// first so the messages below are not hidden behind it.
        /// </summary>
        void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();

            // An exception thrown in worker_DoWork arrives here through e.Error, and the receipt
            // form is then neither shown nor disposed.
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
            }
            else if (!paymentfound)
            {
                getSettings.Message_Warning("No payments found for selected course.");
                // The receipt form was created in the click handler but never shown, so it is
                // disposed here.
                obj.studReceipt.Dispose();
            }
            else if (noStudent)
            {
                getSettings.Message_Warning("There are no students found matching the specified criteria.");
                obj.studReceipt.Dispose();
            }
            else
                obj.studReceipt.Show();
        }

        private void CourseWisePayments_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        #region ChangePickerValueAccordingToLogic

        /// <summary>
        /// Clamps the From date to today and refreshes the last-payment label.
        /// </summary>
        private void dateTimePicker2_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dateTimePicker2.Value.Date;
            strRestrictDt = "todate";
            funRestrDt();
            getLastPayDate();
        }

        /// <summary>
        /// Clamps the To date to today and refreshes the last-payment label.
        /// </summary>
        private void dateTimePicker1_ValueChanged(object sender, EventArgs e)
        {
            restrictDt = dateTimePicker1.Value.Date;
            strRestrictDt = "";
            funRestrDt();
            getLastPayDate();
        }

        /// <summary>
        /// Resets the picker named by strRestrictDt to today when restrictDt is in the future.
        /// Setting Value raises that picker's ValueChanged again; the second call sees today, so it
        /// stops without resetting again, and getLastPayDate runs once for each pass.
        /// </summary>
        public void funRestrDt()
        {
            if (restrictDt > DateTime.Now.Date)
            {
                if (strRestrictDt == "todate")
                {
                    dateTimePicker2.Value = DateTime.Now.Date;
                    dateTimePicker2.Focus();
                }
                else
                {
                    dateTimePicker1.Value = DateTime.Now.Date;
                    dateTimePicker1.Focus();
                }
            }
        }

        #endregion

        /// <summary>
        /// Changing the course re-runs the last-payment-date lookup with the new course filter.
        /// </summary>
        private void cmbCourse_SelectedIndexChanged(object sender, EventArgs e)
        {
            getLastPayDate();
        }



    }
}
