/*
 * Builds two Crystal Reports previews from database queries: a details report for one student and
 * identity cards for the students checked in a grid. It also handles choosing or clearing a
 * student photo, converts images to byte arrays, and reads the Ctrl+S shortcut. Both print
 * handlers follow the same order. They check print permission, copy the photo, and create the
 * viewer form. They then set GlobalClass.showProcess and start a BackgroundWorker whose DoWork
 * shows a processing dialog. The queries and report setup run on the UI thread, and the flag is
 * cleared once the report is attached. The completion handler closes process and shows the viewer,
 * so it is shown only after both the dialog and the report work are done.
 */
using System;
using System.Data;
using System.Drawing;
using System.Data.OleDb;
using System.ComponentModel;
using System.Windows.Forms;
using System.Management;
using VELLENO.Class;
using VELLENO.Reports.RptReports;
using AForge.Video;
using AForge.Video.DirectShow;


namespace VELLENO.Forms
{
    public partial class frmStudentRegistrations : System.Windows.Forms.Form
    {
        /// <summary>
        /// Builds the details report for the student whose key is in ID. Each query result is
        /// copied into inf1 under a table name such as "Batch", "Tests", "TestRank", "TestResults",
        /// "AttendanceMaster", "TotalAttendance" or "AttendanceTransaction", and the report binds
        /// to those names. Payment totals are passed to the report as parameters.
        /// </summary>
        private void btnDetails_Click(object sender, EventArgs e)
        {
            
            // Without print permission the user gets a message naming the "Print" permission, and
            // nothing else runs: no viewer, worker or query.
            if(!getSettings.bIsPrint_UP)
            {
               getSettings.Message_UserPermission("Print");
               return;
            }

           // Copies the picture into a new Bitmap and disposes the original, so pb_snap keeps an
           // image that no longer depends on the file or stream the original was loaded from.
           Image photo = new Bitmap(pb_snap.Image);
           pb_snap.Image.Dispose();
           pb_snap.Image = photo;

                    #region StudentInfo
           
            // The viewer is created now but not shown; the report is attached further down, and
            // worker_RunWorkerCompleted1 shows it.
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            worker = new System.ComponentModel.BackgroundWorker();
            worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWork1);
            worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompleted1);
            // The flag must be true before RunWorkerAsync, because worker_DoWork1 checks it before
            // opening the dialog.
            GlobalClass.showProcess = true;
                 worker.RunWorkerAsync();
                 

                    // Holds, per batch, how many attendance rows exist for this student. It is
                    // filled from the grouped count query below and added to inf1 as
                    // "TotalAttendance".
                    DataTable dtAttend = new DataTable("TotalAttendance");
                    dtAttend.Columns.Add("BatchID", Type.GetType("System.Int32"));
                    dtAttend.Columns.Add("Attended", Type.GetType("System.Int32"));
                   
                    DataRow drAttend;

                    // Starting the list with "0" keeps the IN clauses valid. With batches 4 and 7
                    // the list becomes "0,4,7"; with no batches it stays "0", giving IN (0).
                    string strBatchID = "0";

                    string strSQLQuery = "";
                    DataSet inf = new DataSet();
                    DataSet inf1 = new DataSet();

                    // Tables are added to inf1 as copies because a DataTable can belong to only
                    // one DataSet, and inf is reassigned for each query.
                    inf = GetData.GetDataAsOut("Configuration");
                    inf1.Tables.Add(inf.Tables[0].Copy());

                    DataSet infStudInformation;
                  
                    // Both arrays name the same nine StudentReg columns, and 9 is passed as their
                    // count. The three one-element arrays pair StudID, the value ID and "=" as the
                    // row condition.
                    object[] strcol = new object[9];
                    object[] strcol1 = new object[9];
                    object[] strcol2 = new object[1];
                    object[] strcol3 = new object[1];
                    object[] strcol4 = new object[1];
                    strcol[0] = "FName";
                    strcol1[0] = "FName";
                    strcol[1] = "MName";
                    strcol1[1] = "MName";
                    strcol[2] = "LName";
                    strcol1[2] = "LName";
                    strcol[3] = "Address";
                    strcol1[3] = "Address";
                    strcol[4] = "Contact";
                    strcol1[4] = "Contact";

                    strcol[5] = "JoinDate";
                    strcol1[5] = "JoinDate";
                    strcol[6] = "RegistrationNumber";
                    strcol1[6] = "RegistrationNumber";

                    strcol[7] = "StudID";
                    strcol1[7] = "StudID";
                    strcol[8] = "DOB";
                    strcol1[8] = "DOB";


                    strcol2[0] = "StudID";
                    strcol3[0] = ID;
                    strcol4[0] = "=";
                    inf = GetData.GetDataAsOutByCondition("StudentReg", strcol, strcol1, 9, 0, strcol2, strcol3, strcol4);
                    inf1.Tables.Add(inf.Tables[0].Copy());

                    inf = GetData.getInfo("select nBatchID from StudentBatch where nStudentId = " + ID,"studentbatch");


                    // Appends each of the student's batch IDs to the list after the leading "0".
                    for (int i = 0; i < inf.Tables[0].Rows.Count; i++)
                    {
                        strBatchID += "," + inf.Tables[0].Rows[i][0].ToString();
                    }
                    string strCourseID = "";

                    inf = GetData.getInfo("select * from Batch where nBatchID in (" + strBatchID + ")","Batch");
                    inf1.Tables.Add(inf.Tables[0].Copy());

                    inf = GetData.getInfo("select * from Tests where BatchID in (" + strBatchID + ")","Tests");
                    inf1.Tables.Add(inf.Tables[0].Copy());
               

                    // Holds one row per test with this student's rank in it. A test that has no
                    // result for the student gets no row.
                    DataTable dt = new DataTable("TestRank");
                    dt.Columns.Add("TestID", Type.GetType("System.Int32"));
                    dt.Columns.Add("Rank", Type.GetType("System.Int32"));
                    for (int i = 0; i < inf.Tables[0].Rows.Count; i++)
                    {
                        // Results are ordered by marks as numbers (CInt), highest first. The rank
                        // is dense: it goes up only when a mark differs from the row before, so
                        // marks 90, 90, 85 give ranks 1, 1, 2. The row key is the first column of
                        // the Tests row.
                        infStudInformation = GetData.getInfo("select StudID, CInt(MarksObtained) from TestResults where TestID = " + inf.Tables[0].Rows[i][0].ToString() + " order by CInt(MarksObtained) desc","testres");
                        int rankvalue = 0;
                        for (int j = 0; j < infStudInformation.Tables[0].Rows.Count; j++)
                        {
                            if (j != 0)
                            {
                                if (infStudInformation.Tables[0].Rows[j - 1][1].ToString() != infStudInformation.Tables[0].Rows[j][1].ToString())
                                {
                                    rankvalue++;
                                }
                            }
                            else
                            {
                                rankvalue++;
                            }
                            // IDs are compared as strings. The loop stops at the student's own
                            // row, so later rows do not change the stored rank.
                            if (ID.ToString() == infStudInformation.Tables[0].Rows[j][0].ToString())
                            {
                                DataRow dr = dt.NewRow();
                                dr[0] = Convert.ToInt32(inf.Tables[0].Rows[i][0]);
                                dr[1] = rankvalue;
                                dt.Rows.Add(dr);
                                break;
                            }
                        }

                    }
                    inf1.Tables.Add(dt.Copy());

                    inf = GetData.getInfo("select * from TestResults where StudID = " + ID, "TestResults");
                    inf1.Tables.Add(inf.Tables[0].Copy());
               

                    inf = GetData.getInfo("select * from AttendanceMaster where BatchID in (" + strBatchID + ")","AttendanceMaster");
                    inf1.Tables.Add(inf.Tables[0].Copy());

                    // Counts this student's AttendanceTransaction rows for the batches'
                    // AttendanceMaster entries, grouped by BatchID. The loop copies each count
                    // into dtAttend so the report sees the column names BatchID and Attended.
                    inf = GetData.getInfo("select AttendanceMaster.BatchID, count(*) from Attendancetransaction inner join AttendanceMaster on Attendancetransaction.AttendanceID=Attendancemaster.AttendanceID where Attendancetransaction.AttendanceID in (select AttendanceID from AttendanceMaster where BatchID in(" + strBatchID + "))  and StudentID=" + ID + " group by AttendanceMaster.BatchID", "CalculateAtendance");

                    foreach (DataRow dr in inf.Tables[0].Rows)
                    {
                        drAttend = dtAttend.NewRow();
                        drAttend[0] = dr[0];
                        drAttend[1] = dr[1];
                        dtAttend.Rows.Add(drAttend);
                    }
                 

                    // dtAttend was created here and belongs to no DataSet, so it is added directly
                    // instead of copied.
                    inf1.Tables.Add(dtAttend);

                    // The AttendanceIDs of the student's batches, from the AttendanceMaster table above.
                    strBatchID = "0";
                    // strBatchID is reused for this list, and the leading "0" again keeps the IN
                    // clause valid when there are no AttendanceMaster rows.
                    for (int i = 0; i < inf1.Tables["AttendanceMaster"].Rows.Count; i++)
                    {
                        strBatchID += "," + inf1.Tables["AttendanceMaster"].Rows[i]["AttendanceID"].ToString();
                    }
                    inf = GetData.getInfo("select * from AttendanceTransaction where AttendanceID in (" + strBatchID + ") and StudentID =" + ID, "AttendanceTransaction");
                    inf1.Tables.Add(inf.Tables[0].Copy());


                    #endregion

                    // SUM returns one row even when no payment matches, but with null values.
                    // DBNull.ToString() is empty, so the empty checks keep Convert.ToInt32 from
                    // being called on DBNull, which would throw. The totals then stay 0.
                    int totalPayment = 0;
                    int totalFees = 0;
                    int totalRemainAmount = 0;
                    int totalDicount = 0;
                    //////// Fees details////////////
                    inf = GetData.getInfo("select sum(Fees),sum(RemainingAmount)" +
                      "from PaymentDetails where StudID = " + ID + " AND PaymentMode<>3","paymentinfo");
                    // Totals fees and remaining amounts over payments whose PaymentMode is not 3.
                    if (inf.Tables[0].Rows.Count > 0)
                    {
                        if (inf.Tables[0].Rows[0][0].ToString() != "")
                            totalFees = Convert.ToInt32(inf.Tables[0].Rows[0][0]);
                        if (inf.Tables[0].Rows[0][1].ToString() != "")
                            totalRemainAmount = Convert.ToInt32(inf.Tables[0].Rows[0][1]);
                    }


                    inf = GetData.getInfo("select sum(StudPay) from InstallmentDetails where StudID = " + ID,"paymentinfo");
                    if (inf.Tables[0].Rows.Count > 0)
                    {
                        if (inf.Tables[0].Rows[0][0].ToString() != "")
                            totalPayment = Convert.ToInt32(inf.Tables[0].Rows[0][0]);


                    }
                        // Rows with PaymentMode 3 are summed separately into totalDicount.
                        inf = GetData.getInfo("select sum(Fees)from PaymentDetails where StudID = " + ID + " AND PaymentMode=3","paymentinfo");
                        if (inf.Tables[0].Rows.Count > 0)
                        {
                            if (inf.Tables[0].Rows[0][0].ToString() != "")
                                totalDicount = Convert.ToInt32(inf.Tables[0].Rows[0][0]);
                        }
                      
                    // Course and subject names are joined with a trailing comma that TrimEnd
                    // removes later, so "Maths,Physics," becomes "Maths,Physics". With no rows
                    // both strings stay empty.
                    string strCourses = "";
                    string strSubjects = "";

                    inf = GetData.getInfo("select Name from Course where CourseID in (select CourseID from StudentCourse where StudID=" + ID + ")","courses");
                    for (int i = 0; i < inf.Tables[0].Rows.Count; i++)
                    {
                        strCourses = strCourses + inf.Tables[0].Rows[i][0].ToString() + ",";
                    }

                    // Subject names come from SubjectCourse rows whose CourseID appears in this
                    // student's StudentSubject rows.
                    inf = GetData.getInfo("select Name from SubjectCourse where CourseID in (select CourseID from StudentSubject where StudID=" + ID + ")","subjects");
                    for (int i = 0; i < inf.Tables[0].Rows.Count; i++)
                    {
                        strSubjects = strSubjects + inf.Tables[0].Rows[i][0].ToString() + ",";
                    }

                    // The studentDetails report is handled through ReportDocument casts to set its
                    // data sources.
                    studentDetails stdRept = new studentDetails();


                    string strSql = "";
                        // Returns one row per PaymentDetails payment (grouped by PayId), leaving
                        // out PaymentMode 3. Fees is CourseFee when MultipleCourseIds is 0 and
                        // PaymentMode is not 2; otherwise it is fees. StudPay, TaxAmount and
                        // Discount are sums for that payment's installments. Refund, OtherFee and
                        // TAXX are sums over the whole student, so they repeat on every row.
                        strSql = "SELECT sr.StudId,sr.FName,sr.MName,sr.LName,SUM(IIF(pd.MultipleCourseIds=0 AND pd.PaymentMode<>2, pd.CourseFee,pd.fees))AS Fees,SUM(pd.RemainingAmount) AS RemainingAmount,(SELECT SUM(swd.PaidAmount) FROM SubjectWisePaymentDistrinbution swd INNER JOIN InstallmentDetails id ON id.InstId=swd.InstId WHERE id.studid=sr.studid AND id.payid=pd.payid) AS StudPay,(SELECT SUM(RefundAmount) FROM Refund WHERE studid=sr.studid) AS Refund,(SELECT SUM(sof.Amount) FROM StudentsOtherFees sof INNER JOIN InstallmentDetails ids ON ids.instid=sof.istallmentid WHERE ids.studid=sr.studid) AS OtherFee,(SELECT SUM(idt.TaxAmount) FROM  InstallmentDetails idt  WHERE idt.studid=sr.studid AND idt.payid=pd.payid) AS TaxAmount,(SELECT SUM(idd.Discount)FROM  InstallmentDetails idd  WHERE idd.studid=sr.studid AND idd.payid=pd.payid) AS Discount, (SELECT SUM(iid.TaxAmount) FROM InstallmentDetails iid WHERE iid.studid=sr.studid) AS TAXX  FROM  StudentReg sr INNER JOIN PaymentDetails pd ON pd.studid=sr.studid WHERE sr.StudId=" + ID + " AND pd.PaymentMode<>3 GROUP BY pd.PayId,sr.StudId,sr.FName,sr.MName,sr.LName,pd.CourseFee,pd.Fees,pd.RemainingAmount ";

                DataSet infs = new DataSet();
                infs = GetData.getInfo(strSql,"Payment");


                int totalCourseFees = 0;
                int totalOtherFees = 0;
                int totalinst = 0;
                int totalRemaining = 0;
                int totalrefund = 0;
                int totalDisc = 0;
                int totalTax = 0;
                // Fees, StudPay and RemainingAmount are added up across payments. OtherFee, Refund
                // and Taxx hold the same student-wide value on every row, so they are assigned,
                // not added: two payments with Refund 500 give 500, not 1000. The "Taxx" lookup
                // finds the TAXX column because DataTable column lookup ignores case.
                for (int j = 0; j < infs.Tables[0].Rows.Count; j++)
                {
                    if (!string.IsNullOrEmpty(infs.Tables[0].Rows[j]["Fees"].ToString()))
                        totalCourseFees += Convert.ToInt32(infs.Tables[0].Rows[j]["Fees"]);
                    if (!string.IsNullOrEmpty(infs.Tables[0].Rows[j]["OtherFee"].ToString()))
                        totalOtherFees = Convert.ToInt32(infs.Tables[0].Rows[j]["OtherFee"]);

                    if (!string.IsNullOrEmpty(infs.Tables[0].Rows[j]["StudPay"].ToString()))
                        totalinst += Convert.ToInt32(infs.Tables[0].Rows[j]["StudPay"]);
                    if (!string.IsNullOrEmpty(infs.Tables[0].Rows[j]["RemainingAmount"].ToString()))
                        totalRemaining += Convert.ToInt32(infs.Tables[0].Rows[j]["RemainingAmount"]);

                    if (!string.IsNullOrEmpty(infs.Tables[0].Rows[j]["Refund"].ToString()))
                        totalrefund = Convert.ToInt32(infs.Tables[0].Rows[j]["Refund"]);
                    if (!string.IsNullOrEmpty(infs.Tables[0].Rows[j]["Taxx"].ToString()))
                        totalTax = Convert.ToInt32(infs.Tables[0].Rows[j]["Taxx"]);
                }
              
                // Names and values are matched by index, and the names must be the parameter names
                // the report defines.
                obj.studReceipt.paramNames = new object[9];
              obj.studReceipt.paramValues = new object[9];
                obj.studReceipt.paramNames[0] = "totalpay";
                obj.studReceipt.paramNames[1] = "paid";
                obj.studReceipt.paramNames[2] = "remaining";
                obj.studReceipt.paramNames[3] = "other";
                obj.studReceipt.paramNames[4] = "courses";
                obj.studReceipt.paramNames[5] = "subjects";
                obj.studReceipt.paramNames[6] = "refund";
                obj.studReceipt.paramNames[7] = "discount";
                obj.studReceipt.paramNames[8] = "tax";
                obj.studReceipt.paramValues[0] = totalCourseFees;
                // The paid amount adds installment payments, other fees and tax: 7000 + 500 + 180
                // gives 7680.
                obj.studReceipt.paramValues[1] = totalinst + totalOtherFees + totalTax;
                obj.studReceipt.paramValues[2] = totalRemaining;
                obj.studReceipt.paramValues[3] = totalOtherFees;
                obj.studReceipt.paramValues[4] = strCourses.TrimEnd(',');
                obj.studReceipt.paramValues[5] = strSubjects.TrimEnd(',');
                obj.studReceipt.paramValues[6] = totalrefund;
                // The other-fee terms cancel, so the discount is course fees minus installments
                // minus remaining. Fees 10000, paid 7000 and remaining 2000 give 1000.
                totalDisc = totalCourseFees + totalOtherFees - (totalinst + totalOtherFees + totalRemaining);
                obj.studReceipt.paramValues[7] = totalDisc;
                obj.studReceipt.paramValues[8] = totalTax;

                ((CrystalDecisions.CrystalReports.Engine.ReportDocument)stdRept).Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                ((CrystalDecisions.CrystalReports.Engine.ReportDocument)stdRept).SetDataSource(inf1);
                // Before the report is handed over, its "Images" table receives the logo table
                // from GetLogo.ImageTable and the rest of the report receives inf1.
                obj.studReceipt.crystalReport = stdRept;


                // Clearing the flag after the report is attached keeps the dialog from opening
                // once the work is done. If this line runs before the worker reaches its check, no
                // dialog is shown.
                GlobalClass.showProcess = false;
        }

        /// <summary>
        /// Runs on a worker thread, and ShowDialog blocks that thread until the processing dialog
        /// closes. RunWorkerCompleted therefore fires only after the dialog is gone or was never
        /// opened.
        /// </summary>
        void worker_DoWork1(object sender, DoWorkEventArgs e)
        {

            processing process = new processing();
            // The flag is set before the worker starts. The dialog shows only while the flag is
            // true, and the report code clears it when it is done.
            if (GlobalClass.showProcess)
                process.ShowDialog();

        }
        /// <summary>
        /// Raised on the UI thread that started the worker. It closes the form held in process and
        /// shows the viewer, whose crystalReport was set before the flag was cleared.
        /// </summary>
        void worker_RunWorkerCompleted1(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();

            obj.studReceipt.Show();
        }
        /// <summary>
        /// Builds identity cards for every student checked in dgvCheckList. The layout depends on
        /// the horizontal or vertical option and the standard, details or details2 option. Colours
        /// and fonts come from oBGColor, oHFont and oHFColor.
        /// </summary>
        private void btnview_Click(object sender, EventArgs e)
        {
            if(!getSettings.bIsPrint_UP)
            {
                getSettings.Message_UserPermission("Print");
               return;
            }
            string strBatch = "";
            string strCourse = "";
  
            Image photo = new Bitmap(pb_snap.Image);
            pb_snap.Image.Dispose();
            pb_snap.Image = photo;
            // studidForIcard is rebuilt from the checked rows. Rows with IDs 12 and 15 checked
            // give "12,15," and TrimEnd makes it "12,15".
            studidForIcard = "";
            
            if (dgvCheckList.Rows.Count > 0)
            {
                for (int i = 0; i < dgvCheckList.Rows.Count; i++)
                {
                    bool check = false;

                    // Column 0 is the check box, whose formatted value is parsed as a boolean.
                    check = Convert.ToBoolean(dgvCheckList.Rows[i].Cells[0].FormattedValue.ToString());

                    if (check)
                        studidForIcard += Convert.ToInt32(dgvCheckList.Rows[i].Cells["ic_studid"].FormattedValue.ToString()) + ",";
                }
            }
            else
            {
                // An empty grid stops here, before the viewer or worker is created.
                getSettings.Message_Warning("No Students Found In Given Search Criteria...");
                return;
            }
            this.studidForIcard = studidForIcard.TrimEnd(',');

            // An empty list after trimming means rows exist but none are checked.
            if (studidForIcard.Length < 1)
            {
                getSettings.Message_Warning("Select at least one student to view");
            }
            else
            {
                // Batch and course labels are filled only when the student-wise option is off and
                // an entry past index 0 is chosen. The course name is looked up only in batch-wise
                // mode, using the getInfo overload that returns a string.
                if (!rdbStudentwise.Checked)
                    if (cmbStudentForIcard.SelectedIndex > 0)
                    {
                        strBatch = cmbStudentForIcard.Text;
                        if (rdbBatchwise.Checked)
                            strCourse = GetData.getInfo("SELECT c.Name FROM (SubjectCourse sc  INNER JOIN Batch b ON sc.CourseID = b.nCourseID) INNER JOIN Course c ON sc.Course = c.CourseID WHERE b.nBatchId=" + Convert.ToInt32(cmbStudentForIcard.SelectedValue));
                    }
                // Same viewer, worker and flag order as btnDetails_Click, with the identity-card
                // handlers.
                obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
                obj.studReceipt.MdiParent = this.MdiParent;
                worker = new System.ComponentModel.BackgroundWorker();
                worker.DoWork += new System.ComponentModel.DoWorkEventHandler(worker_DoWorkForIcard);
                worker.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(worker_RunWorkerCompletedForIcard);
                GlobalClass.showProcess = true;
                worker.RunWorkerAsync();


                DataSet inf = new DataSet();
                DataSet inf1 = new DataSet();

                inf = GetData.GetDataAsOut("Configuration");
                inf1.Tables.Add(inf.Tables[0].Copy());


                object[] strcol = new object[5];
                object[] strcol1 = new object[5];
                object[] strcol2 = new object[1];
                object[] strcol3 = new object[1];
                object[] strcol4 = new object[1];

                strcol[0] = "FName";
                strcol1[0] = "FName";
                strcol[1] = "LName";
                strcol1[1] = "LName";
                strcol[2] = "StudID";
                strcol1[2] = "StudID";
                strcol[3] = "DOB";
                strcol1[3] = "DOB";
                strcol[4] = "RegistrationNumber";
                strcol1[4] = "RegistrationNumber";

                strcol2[0] = "StudID";
                strcol3[0] = studidForIcard;
                strcol4[0] = "IN";


                // Every StudentReg column for the chosen IDs becomes the "StudentReg" table next
                // to "Configuration" in inf1.
                inf = GetData.getInfo("SELECT * FROM StudentReg WHERE StudID IN (" + studidForIcard + ")","StudentReg");
                inf1.Tables.Add(inf.Tables[0].Copy());

                // All five report objects are built, but only one is bound and attached.
                // Horizontal uses stdRept, strpt or strp for standard, details or details2;
                // vertical uses stdRpt or stdrp for standard or details. With no matching option
                // checked, no report is attached.
                rptIdentityCard stdRept = new rptIdentityCard();
                rptIdentityCardVertical stdRpt = new rptIdentityCardVertical();
                rptICard_Details_H strpt = new rptICard_Details_H();
                rptICard_Details_V stdrp = new rptICard_Details_V();
                rptICard_Details2_H strp = new rptICard_Details2_H();

                obj.studReceipt.paramNames = new object[2];
                obj.studReceipt.paramValues = new object[2];
                // Details2 gets course and batch. The other layouts get batch_course and
                // validupto, an HTML string that is centred for vertical cards and empty when
                // chkValidUpto is unchecked.
                if (rdbDetails2.Checked)
                {
                    obj.studReceipt.paramNames[0] = "course";
                    obj.studReceipt.paramNames[1] = "batch";
                    obj.studReceipt.paramValues[0] = strCourse;
                    obj.studReceipt.paramValues[1] = strBatch;
                }
                else
                {
                    obj.studReceipt.paramNames[0] = "batch_course";
                    obj.studReceipt.paramNames[1] = "validupto";
                    obj.studReceipt.paramValues[0] = strBatch;
                    if (rdbHorizontal.Checked)
                        obj.studReceipt.paramValues[1] = (chkValidUpto.Checked ? "<b style='color:red'>Valid Upto :</b>&nbsp;&nbsp;" + dtpValidUpto.Text.Trim() : "");
                    else if (rdbVertical.Checked)
                        obj.studReceipt.paramValues[1] = (chkValidUpto.Checked ? "<Center><b style='color:red'>Valid Upto :</b>&nbsp;&nbsp;" + dtpValidUpto.Text.Trim() + "</Center>" : "");
                }
                // The ID order here matches the order of studidForIcard, and StudImageForIcard
                // returns one image row per ID.
                string[] arrStuden = studidForIcard.Split(',');
                DataTable dt = new DataTable();

                dt.Columns.Add("img");
                dt.Columns.Add("img1");

                if (rdbHorizontal.Checked)
                {
                    if (rdbStandard.Checked)
                    {
                        ((CrystalDecisions.CrystalReports.Engine.ReportDocument)stdRept).Database.Tables["Images"].SetDataSource(StudImageForIcard(arrStuden));
                        ((CrystalDecisions.CrystalReports.Engine.ReportDocument)stdRept).SetDataSource(inf1);

                        // Three sections get oBGColor. Then 2Stripe makes DetailSection3
                        // transparent, leaving two coloured bands, and 1Stripe clears both detail
                        // sections, leaving only Section3 coloured.
                        stdRept.Section3.SectionFormat.BackgroundColor = oBGColor;
                        stdRept.DetailSection3.SectionFormat.BackgroundColor = oBGColor;
                        stdRept.DetailSection4.SectionFormat.BackgroundColor = oBGColor;
                        if (rdb2Stripe.Checked)
                            stdRept.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;
                        else
                            if (rdb1Stripe.Checked)
                            {
                                stdRept.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;
                                stdRept.DetailSection4.SectionFormat.BackgroundColor = Color.Transparent;
                            }

                        // The institute name field in the header section takes the chosen header
                        // font and colour.
                        CrystalDecisions.CrystalReports.Engine.FieldObject textObj = (CrystalDecisions.CrystalReports.Engine.FieldObject)stdRept.Section3.ReportObjects["InstituteName1"];
                        textObj.ApplyFont(oHFont);
                        textObj.Color = oHFColor;

                        obj.studReceipt.crystalReport = stdRept;
                    }
                    else
                        if (rdbDetails.Checked)
                        {
                            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)strpt).Database.Tables["Images"].SetDataSource(StudImageForIcard(arrStuden));
                            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)strpt).SetDataSource(inf1);

                            strpt.Section3.SectionFormat.BackgroundColor = oBGColor;
                            strpt.DetailSection3.SectionFormat.BackgroundColor = oBGColor;
                            strpt.DetailSection4.SectionFormat.BackgroundColor = oBGColor;
                            if (rdb2Stripe.Checked)
                                strpt.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;
                            else
                                if (rdb1Stripe.Checked)
                                {
                                    strpt.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;
                                    strpt.DetailSection4.SectionFormat.BackgroundColor = Color.Transparent;
                                }

                            CrystalDecisions.CrystalReports.Engine.FieldObject textObj = (CrystalDecisions.CrystalReports.Engine.FieldObject)strpt.Section3.ReportObjects["InstituteName1"];
                            textObj.ApplyFont(oHFont);
                            textObj.Color = oHFColor;

                            obj.studReceipt.crystalReport = strpt;
                        }
                        else if (rdbDetails2.Checked)
                        {
                            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)strp).Database.Tables["Images"].SetDataSource(StudImageForIcard(arrStuden));
                            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)strp).SetDataSource(inf1);

                            // This layout colours only two sections, so 1Stripe clears
                            // DetailSection3 and 2Stripe changes nothing.
                            strp.Section3.SectionFormat.BackgroundColor = oBGColor;
                            strp.DetailSection3.SectionFormat.BackgroundColor = oBGColor;

                            if (rdb1Stripe.Checked)
                                strp.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;

                            CrystalDecisions.CrystalReports.Engine.FieldObject txtObj = (CrystalDecisions.CrystalReports.Engine.FieldObject)strp.Section3.ReportObjects["InstituteName1"];
                            txtObj.ApplyFont(oHFont);
                            txtObj.Color = oHFColor;
                            obj.studReceipt.crystalReport = strp;
                        }
                }
                else
                    if (rdbVertical.Checked)
                    {
                        if (rdbStandard.Checked)
                        {
                            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)stdRpt).Database.Tables["Images"].SetDataSource(StudImageForIcard(arrStuden));
                            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)stdRpt).SetDataSource(inf1);

                            // Vertical standard cards follow the same colour and stripe rules as
                            // the horizontal ones.
                            stdRpt.Section3.SectionFormat.BackgroundColor = oBGColor;
                            stdRpt.DetailSection3.SectionFormat.BackgroundColor = oBGColor;
                            stdRpt.DetailSection4.SectionFormat.BackgroundColor = oBGColor;

                            if (rdb2Stripe.Checked)
                                stdRpt.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;
                            else
                                if (rdb1Stripe.Checked)
                                {
                                    stdRpt.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;
                                    stdRpt.DetailSection4.SectionFormat.BackgroundColor = Color.Transparent;
                                }

                            CrystalDecisions.CrystalReports.Engine.FieldObject textObj = (CrystalDecisions.CrystalReports.Engine.FieldObject)stdRpt.Section3.ReportObjects["InstituteName1"];
                            textObj.ApplyFont(oHFont);
                            textObj.Color = oHFColor;

                            obj.studReceipt.crystalReport = stdRpt;
                        }
                        else if (rdbDetails.Checked)
                        {
                            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)stdrp).Database.Tables["Images"].SetDataSource(StudImageForIcard(arrStuden));
                            ((CrystalDecisions.CrystalReports.Engine.ReportDocument)stdrp).SetDataSource(inf1);

                            stdrp.Section3.SectionFormat.BackgroundColor = oBGColor;
                            stdrp.DetailSection3.SectionFormat.BackgroundColor = oBGColor;
                            stdrp.DetailSection4.SectionFormat.BackgroundColor = oBGColor;
                            if (rdb2Stripe.Checked)
                                stdrp.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;
                            else
                                if (rdb1Stripe.Checked)
                                {
                                    stdrp.DetailSection3.SectionFormat.BackgroundColor = Color.Transparent;
                                    stdrp.DetailSection4.SectionFormat.BackgroundColor = Color.Transparent;
                                }

                            CrystalDecisions.CrystalReports.Engine.FieldObject textObj = (CrystalDecisions.CrystalReports.Engine.FieldObject)stdrp.Section3.ReportObjects["InstituteName1"];
                            textObj.ApplyFont(oHFont);
                            textObj.Color = oHFColor;

                            obj.studReceipt.crystalReport = stdrp;

                        }
                    }
                // Cleared only after a report may have been attached, and the batch and course
                // lists are emptied for the next selection.
                GlobalClass.showProcess = false;
                lstbatch.Items.Clear();
                lstcourse.Items.Clear();
            }
        }

        private void btnExit_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        /// <summary>
        /// Same as worker_DoWork1: the processing dialog blocks this worker thread while
        /// GlobalClass.showProcess was true at the check.
        /// </summary>
        void worker_DoWorkForIcard(object sender, DoWorkEventArgs e)
        {

            processing process = new processing();
            if (GlobalClass.showProcess)
                process.ShowDialog();

        }

        /// <summary>
        /// Returns the "Images" table the identity-card reports bind to: one row per ID with the
        /// logo bytes, the student's photo bytes, and the ID. The logo is read once from the first
        /// Configuration row and stays null when that value is empty. A student without a Picture
        /// gets strStudPhoto instead. Each ID needs a StudentReg row, because Rows[0] is read for
        /// it.
        /// </summary>
        public DataTable StudImageForIcard(string[] sId)
        {
            DataTable studentImages = new DataTable();
            DataRow dr;
            byte[] logoImg = null;
            studentImages.TableName = "Images";
            studentImages.Columns.Add("img", System.Type.GetType("System.Byte[]"));
            studentImages.Columns.Add("img1", System.Type.GetType("System.Byte[]"));
            studentImages.Columns.Add("studId", System.Type.GetType("System.Int32"));

            DataSet ds = new DataSet();
            string sqlstr = "Select logoimg from configuration";
            OleDbDataAdapter logoimg = new OleDbDataAdapter(sqlstr, DataManager.conn);
            logoimg.Fill(ds, "Configuration");
            string sLogoimg = ds.Tables[0].Rows[0].ItemArray[0].ToString();

            if (sLogoimg != "")
            {
                logoImg = (byte[])(ds.Tables[0].Rows[0].ItemArray[0]);
            }

            DataSet studentds = new DataSet();

            object[] strcol = new object[3];
            for (int i = 0; i < sId.Length; i++)
            {
                strcol[0] = "StudID";
                strcol[1] = sId[i];
                strcol[2] = "Picture";

                studentds = GetData.GetDataAsOut1("StudentReg", strcol, 2);
                string studentPhoto = studentds.Tables[0].Rows[0].ItemArray[0].ToString();

                // The row is added before it is filled. Rows are added in ID order to an empty
                // table, so Rows[i] is this same row dr.
                dr = studentImages.NewRow();
                studentImages.Rows.Add(dr);

                if (studentPhoto != "")
                {
                    byte[] stud_image = new byte[0];
                    stud_image = (byte[])(studentds.Tables[0].Rows[0].ItemArray[0]);
                    dr.Table.Rows[i][0] = logoImg;
                    dr.Table.Rows[i][1] = stud_image;
                    dr.Table.Rows[i][2] = sId[i];
                }
                else
                {
                    dr.Table.Rows[i][0] = logoImg;
                    dr.Table.Rows[i][1] = strStudPhoto;
                    dr.Table.Rows[i][2] = sId[i];
                }
            }

            return studentImages;
        }
        /// <summary>
        /// Runs on the UI thread once the identity-card worker finishes: it closes the form held in
        /// process and shows the viewer.
        /// </summary>
        void worker_RunWorkerCompletedForIcard(object sender, RunWorkerCompletedEventArgs e)
        {
            process.Close();
            obj.studReceipt.Show();
        }
        /// <summary>
        /// Fills cmbBatch with BatchName and nBatchID from Batch rows whose nCourseID is in the
        /// comma-separated sids, sorted by BatchName.
        /// </summary>
        private void fillBatchcombo(string sids)
        {
            object[] col_batch = new object[1];
            object[] val_batch = new object[1];
            object[] int_batch = new object[1];
            col_batch[0] = "nCourseID";
            val_batch[0] = sids;
            int_batch[0] = "in";
            GetData.Fillcombo(cmbBatch, "Batch", "BatchName", "nBatchID", col_batch, val_batch, int_batch, 0, true, "BatchName");
        }

        /// <summary>
        /// Shows ImageOption modally and returns its imgSource, which label33_Click compares with
        /// "Browse" and "WebCam".
        /// </summary>
        public string showImageDialog()
        {
            ImageOption oType = new ImageOption();
            oType.ShowDialog(this);
            return oType.imgSource;
        }

        /// <summary>
        /// label33's text serves as the photo state. "Add Photo" loads a picture from a file or the
        /// webcam. Any other text restores DefaultPhoto.jpg from the startup folder and sets
        /// defaltImage and strClearPhoto to match. A cancelled file dialog or a null webcam image
        /// leaves everything unchanged.
        /// </summary>
        void label33_Click(object sender, EventArgs e)
        {
            if (label33.Text == "Add Photo")
            {
                imgSource = showImageDialog();
                if (imgSource == "Browse")
                {
                    if (openStudPhoto.ShowDialog() == DialogResult.OK)
                    {
                        pb_snap.Image = Image.FromFile(openStudPhoto.FileName);
                        defaltImage = false;
                        strClearPhoto = "";
                        label33.Text = "Clear Photo";
                    }
                }
                else if (imgSource == "WebCam")
                {
                    WebCamCapture obj = new WebCamCapture();
                    obj.ShowDialog(this);
                    if (obj.WebCamImage != null)
                    {
                        pb_snap.Image = obj.WebCamImage;
                        defaltImage = false;
                        strClearPhoto = "";
                        label33.Text = "Clear Photo";
                    }
                }
            }
            else
            {
                pb_snap.Image = Image.FromFile(Application.StartupPath + "/DefaultPhoto.jpg");
                defaltImage = true;
                openStudPhoto.FileName = "";
                strClearPhoto = "ClearPhoto";
                label33.Text = "Add Photo";
            }
            // Forces a collection and waits for finalizers, so images that are no longer
            // referenced, such as the replaced picture, release their resources now.
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }
        /// <summary>
        /// Encodes the image as PNG. MemoryStream.ToArray still returns the data after Close, so
        /// reading it after the stream is closed works.
        /// </summary>
        public static byte[] ImageToByte2(System.Drawing.Image img)
        {
            byte[] byteArray = new byte[0];
            using (System.IO.MemoryStream stream = new System.IO.MemoryStream())
            {
                img.Save(stream, System.Drawing.Imaging.ImageFormat.Png);
                stream.Close();

                byteArray = stream.ToArray();
            }
            return byteArray;
        }
        /// <summary>
        /// Loads the file into a Bitmap and re-encodes it as JPEG bytes.
        /// </summary>
        private byte[] ImageToStream(string filename)
        {
            System.Drawing.Bitmap bmap = new Bitmap(filename);
            System.IO.MemoryStream mst = new System.IO.MemoryStream();
            bmap.Save(mst, System.Drawing.Imaging.ImageFormat.Jpeg);
            return mst.ToArray();
        }
        /// <summary>
        /// Returns the highest StudID. With an empty table, MAX gives DBNull, its text is empty,
        /// and Convert.ToInt32 throws a FormatException.
        /// </summary>
        private int funGetLastID()
        {
            int exists;
            exists = 0;
            string sqlstr = "select MAX(StudID) from StudentReg";
            DataSet iinfstud = GetData.getInfo(sqlstr,"StudentReg");
            exists = Convert.ToInt32(iinfstud.Tables[0].Rows[0][0].ToString());
            return exists;
        }
        /// <summary>
        /// Reads Picture over DataManager.conn, which must already be open for ExecuteReader. It
        /// returns the bytes of the last non-empty picture read, or null. Image.FromStream checks
        /// that the bytes decode as an image and throws if they do not.
        /// </summary>
        public byte[] retriveImage(int studID)
        {
            string sqlstr = "select Picture from StudentReg where StudID=" + studID;
            OleDbCommand sqlcmd = new OleDbCommand(sqlstr, DataManager.conn);
            OleDbDataReader sqldr = sqlcmd.ExecuteReader();
            byte[] stud_Image = null;

            while (sqldr.Read())
            {
                string studPic = sqldr["Picture"].ToString();
                if (studPic != "")
                {
                    stud_Image = (byte[])(sqldr["Picture"]);
                    System.IO.MemoryStream stud_Image_stream = new System.IO.MemoryStream(stud_Image);

                    System.Drawing.Image stud_img_in_stream = System.Drawing.Image.FromStream(stud_Image_stream);
                }
            }
            sqldr.Close();
            return stud_Image;
        }
        /// <summary>
        /// Returns "futureDate" only when dtRestrictDate is later than now; a date equal to or
        /// before now gives "pastDate".
        /// </summary>
        public string funRstrictDate()
        {
            string cdate = "";
            if (dtRestrictDate > System.DateTime.Now)
            {
                cdate = "futureDate";
                return cdate;
            }
            else
            {
                cdate = "pastDate";
                return cdate;
            }

        }

        private void dtJoining_ValueChanged(object sender, EventArgs e)
        {

        }

        private void txtDOB_ValueChanged(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// Encodes the image as BMP bytes.
        /// </summary>
        public byte[] imageToByteArray(System.Drawing.Image imageIn)
        {
            System.IO.MemoryStream ms = new System.IO.MemoryStream();
            imageIn.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp);
            return ms.ToArray();
        }

        /// <summary>
        /// FindString selects the first student entry whose text begins with the typed text,
        /// ignoring case. When nothing matches it returns -1 and the selection is left unchanged.
        /// </summary>
        private void txtIncrementSearch_TextChanged(object sender, EventArgs e)
        {
            int nIndex = ddlStudent.FindString(txtIncrementSearch.Text);
            if (!(nIndex < 0))
            {
                ddlStudent.SelectedIndex = nIndex;
            }
    
        }

        private void btnSave_KeyDown(object sender, KeyEventArgs e)
        {
            // Attaches frmStudentRegistrations_KeyDown to the form's KeyDown event, so the form
            // then tracks Ctrl+S as well.
            this.KeyDown += new KeyEventHandler(frmStudentRegistrations_KeyDown);
        }

        private void frmStudentRegistrations_KeyDown(object sender, KeyEventArgs e)
        {
            // ctrlS is reset on every key down, so it is true only when the latest key was S with
            // Ctrl held.
            ctrlS = false;
            if (e.Control && e.KeyCode == Keys.S)
            {
                ctrlS = true;
            }
        }

        private void tabControl1_KeyDown(object sender, KeyEventArgs e)
        {
            ctrlS = false;
            if (e.Control && e.KeyCode == Keys.S)
            {
                ctrlS = true;
            }

        }

        /// <summary>
        /// KeyPress comes after KeyDown for the same keystroke, so ctrlS holds what
        /// tabControl1_KeyDown just set. Saving happens only on the first tab, and Handled stops
        /// further processing of the key.
        /// </summary>
        private void tabControl1_KeyPress(object sender, KeyPressEventArgs e)
        {

            if (tabControl1.SelectedIndex == 0)
            {
                if (ctrlS)
                {
                    btnSave_Click(sender, e);
                    e.Handled = true;
                }
            }
        }
    }
}
