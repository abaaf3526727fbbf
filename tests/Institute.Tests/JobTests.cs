/*
 * Exercises single jobs of the program, one per test: licence and sign-in checks, enquiries,
 * registrations, courses, timetables, fees and discounts, reports, expenses, SMS, documents,
 * backup and settings. Each test builds its rows on the base class's fresh database through
 * DataSync and the NewStudent and NewCourse helpers. It then either calls the program's classes
 * directly or opens their forms and drives them with Field, Set, Click and Raise. Modal dialogs
 * are answered by the two Answer overloads, whose timer acts once the dialog is visible while the
 * click that opened it still waits. The registration form is opened through Registration, which
 * puts DefaultPhoto.jpg where the form loads it.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using VELLENO;
using VELLENO.Class;
using VELLENO.Forms;
using Xunit;

namespace Institute.Tests
{
    /// <summary>One test a job, through the program's own classes, behind the licence check.</summary>
    public class JobTests : Institute
    {
        /// <summary>
        /// Saves a student under the ID that new clsID().MaxID returns for StudentReg.StudID, and
        /// returns that ID. Contact, e-mail and registration number are built from it: for ID 3 the
        /// contact is 98000003 and the registration number is 0000003. The reg argument fills the
        /// Reg column, and the batch-listing test shows that a student saved with 0 is left out of
        /// the registered list.
        /// </summary>
        int NewStudent(string first, string last, int reg)
        {
            int id = new clsID().MaxID("StudentReg", "StudID");
            object[] names = { "StudID", "FName", "MName", "LName", "Contact", "EMailID", "Reg", "StudStatus", "RegistrationNumber", "JoinDate", "DOB" };
            object[] values = { id, first, "", last, "9800000" + id, first.ToLower() + "@example.org", reg, 1, "000000" + id, DateTime.Now.Date, new DateTime(2000, 1, 1) };
            Assert.Equal(1, Sync.SaveData("StudentReg", names, values, 10));
            return id;
        }

        /// <summary>
        /// Saves a course and one subject with the same fees, the subject's Course column pointing
        /// back at the course. Batches and payments in these tests refer to the subject's ID, not
        /// the course's.
        /// </summary>
        void NewCourse(int course, int subject, int fees)
        {
            Assert.Equal(1, Sync.SaveData("Course", new object[] { "CourseID", "Name", "Fees", "IsCourseLevel" }, new object[] { course, "Course " + course, fees, false }, 3));
            Assert.Equal(1, Sync.SaveData("SubjectCourse", new object[] { "CourseID", "Name", "Fees", "Course" }, new object[] { subject, "Subject " + subject, fees, course }, 3));
        }

        [Fact]
        public void Licence_NoLicenceIsInForceAndAMadeUpKeyIsRefused()
        {
            // On the fresh database neither the full nor the trial licence check may pass.
            CheckLicenseExpiry check = new CheckLicenseExpiry();
            Assert.False(check.chkLicense());
            Assert.False(check.chkTrialLicense());
            using (license lic = new license())
            {
                lic.Show();
                // All five boxes of each key are filled with made-up digits, and the premium
                // option is chosen.
                for (int i = 1; i <= 5; i++)
                {
                    ((Control)Field(lic, "txtAppKey" + i)).Text = "12345";
                    ((Control)Field(lic, "txtUnlockKey" + i)).Text = "123456";
                }
                ((RadioButton)Field(lic, "rdbPremium")).Checked = true;
                // OK must not be the dialog's result, the full licence must still fail afterwards,
                // and the refusal is expected to start with Invalid license key.
                Click(lic, "btnOk");
                Assert.NotEqual(DialogResult.OK, lic.DialogResult);
            }
            Assert.False(check.chkLicense());
            Assert.Contains(Messages, m => m.StartsWith("Invalid license key"));
        }

        [Fact]
        public void Users_TheAdministratorSignsInAndAWrongPasswordIsRefused()
        {
            // The wrong password is tried first; its failure must not stop the right one that
            // follows against the same database.
            Assert.False(SignIn("admin", "wrong"));
            Assert.True(SignIn("admin", "admin"));
            // After the admin signs in, getSettings must hold the admin flag and user ID 1, and
            // loading permission 25 must grant both add and delete.
            Assert.True(getSettings.isAdmin);
            Assert.Equal(1, getSettings.currentuserID);
            getSettings.UserPermission(25);
            Assert.True(getSettings.bIsAdd_UP && getSettings.bIsDelete_UP);
        }

        [Fact]
        public void Users_TheAdministratorPasswordLetsAnotherUserPastTheAdministratorDialog()
        {
            // The wrong password and then the right one are each tried in a fresh Administrator
            // dialog, with no sign-in first. Only admin may close it with OK, and the refusal of
            // the wrong one must be the only message shown.
            foreach (string typed in new[] { "wrong", "admin" })
                using (Administrator frm = new Administrator())
                {
                    frm.Show();
                    Set(frm, "txtAdminPass", typed);
                    Click(frm, "btnGO");
                    Assert.Equal(typed == "admin", frm.DialogResult == DialogResult.OK);
                }
            Assert.Equal(new[] { "Incorrect administrator password." }, Messages);
        }

        [Fact]
        public void Enquiries_AnEnquiryIsFoundByTheFollowUpSearchAndDeleted()
        {
            // Asha is saved with Reg 0, and the follow-up search on the partial name Ash must
            // return her row alone.
            int id = NewStudent("Asha", "Rao", 0);
            DataSet found = new cClass().Fetch_EnquiryFollowup("Ash", "", 0, 0, 1, false, DateTime.Now, DateTime.Now, "");
            Assert.Equal(id, Convert.ToInt32(found.Tables[0].Rows.Cast<DataRow>().Single()["StudID"]));
            // Deleting by her ID as text is expected to return 1, and her StudentReg row must then
            // be gone.
            Assert.Equal(1, Sync.deleteenquiry(id.ToString()));
            Assert.Empty(Query("SELECT StudID FROM StudentReg WHERE StudID=?", id).Rows);
        }

        [Fact]
        public void Students_RegisteredStudentsOfABatchAreListedForIdentityCards()
        {
            Assert.True(SignIn("admin", "admin"));
            // Ravi and the enquiry-only student (Reg 0) are placed in batch 5, Morning, and Mira
            // in batch 6, Evening.
            int a = NewStudent("Ravi", "Kumar", 1);
            int b = NewStudent("Enquiry", "Only", 0);
            int c = NewStudent("Mira", "Sen", 1);
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 5, "Morning", 10 }, 2));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 6, "Evening", 10 }, 2));
            foreach (int[] sb in new[] { new[] { 5, a }, new[] { 5, b }, new[] { 6, c } })
                Assert.Equal(1, Sync.SaveData("StudentBatch", new object[] { "nBatchID", "nStudentID", "nStatus" }, new object[] { sb[0], sb[1], 0 }, 2));
            // The identity-card tab is opened through the Registration helper, which disposes the
            // form when this lambda returns.
            Registration("tbICard", frm =>
            {
                ((RadioButton)Field(frm, "rdbBatchwise")).Checked = true;
                ComboBox batches = (ComboBox)Field(frm, "cmbStudentForIcard");
                // FindStringExact picks the batch by its name, so the order of the combo's items
                // does not matter.
                batches.SelectedIndex = batches.FindStringExact("Morning");
                Click(frm, "btnGo");
                DataGridView listed = (DataGridView)Field(frm, "dgvCheckList");
                // Only Ravi may be listed: the enquiry student is in the same batch but has Reg 0,
                // and Mira is in the other batch.
                Assert.Equal(new[] { a }, listed.Rows.Cast<DataGridViewRow>().Select(r => Convert.ToInt32(r.Cells["ic_studid"].Value)));
                // the box in the grid's header ticks every student, and Print opens the cards of those ticked
                ((CheckBox)listed.Controls["checkboxHeader"]).Checked = true;
                // One student is listed, so ticking the header box must report a count of 1.
                Assert.Equal("Total 1 Student(s) Select ", ((Label)Field(frm, "lblCheckCount")).Text);
                Click(frm, "btnPrint");
                // The loop pumps messages for up to 30 seconds until a frmStdRecipt form appears.
                // It swallows the InvalidOperationException that reading OpenForms while the
                // worker changes it, or finding two matches, would throw.
                System.Diagnostics.Stopwatch wait = System.Diagnostics.Stopwatch.StartNew();
                Form cards = null;
                // the report's worker opens the viewer while the list of open forms is read
                while (cards == null && wait.ElapsedMilliseconds < 30000)
                {
                    Application.DoEvents();
                    try { cards = Application.OpenForms.Cast<Form>().SingleOrDefault(f => f is VELLENO.Reports.ReportsForm.frmStdRecipt); }
                    catch (InvalidOperationException) { }
                }
                Assert.NotNull(cards);
                // The cards' StudentReg table must hold Ravi alone, since he is the one student
                // ticked.
                DataTable students = Shown(cards, "StudentReg");
                cards.Dispose();
                Assert.Equal(a, Convert.ToInt32(students.Rows.Cast<DataRow>().Single()["StudID"]));
            });
        }

        [Fact]
        public void Students_AStudentIsFoundByHerRegistrationNumberWithItsLeadingZeros()
        {
            int id = NewStudent("Om", "Pal", 1);
            object[] studID = { "StudID" };
            // The registration number was saved as text with its zeros, so the lookup must use the
            // same zero-padded 000000 plus ID to find her.
            Assert.Equal(id, Convert.ToInt32(GetData.GetDataAsOutByCondition("StudentReg", studID, studID, 1, 0, new object[] { "RegistrationNumber" }, new object[] { "000000" + id }, new object[] { "=" }).Tables[0].Rows[0][0]));
            // A lookup by StudID with the ID given as a string must also return exactly one row.
            Assert.Single(GetData.GetDataAsOutByCondition("StudentReg", studID, studID, 1, 0, studID, new object[] { id.ToString() }, new object[] { "=" }).Tables[0].Rows);
        }

        [Fact]
        public void Students_TheDetailsOfAStudentOpenedFromBatchSearchHoldHerAttendance()
        {
            Assert.True(SignIn("admin", "admin"));
            NewCourse(1, 10, 5000);
            int id = NewStudent("Om", "Pal", 1);
            // Her Gender and CollegeID are set to 0, as the form saves them.
            Assert.Equal(1, Sync.UpdateTable("StudentReg", new object[] { "StudID", "Gender", "CollegeID" }, new object[] { id, 0, 0 }, 2));   // as the form saves them
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 3, "Morning", 10 }, 2));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 7, "Evening", 10 }, 2));
            // Om belongs to batch 3 only; batches 3 and 7 both point at subject 10.
            Assert.Equal(1, Sync.SaveData("StudentBatch", new object[] { "nBatchID", "nStudentID", "nStatus" }, new object[] { 3, id, 0 }, 2));
            // her batch's two sessions, which she attended, and a session of another batch, which another student attended
            foreach (int[] session in new[] { new[] { 1, 3 }, new[] { 2, 3 }, new[] { 3, 7 } })
                Assert.Equal(1, Sync.SaveData("AttendanceMaster", new object[] { "AttendanceID", "BatchId", "AttendanceDate" }, new object[] { session[0], session[1], DateTime.Now.Date.AddDays(-session[0]) }, 2));
            // Sessions 1 and 2 belong to batch 3, dated one and two days ago, and Om attended
            // both. Session 3 belongs to batch 7, three days ago, and was attended only by student
            // id + 1, who is not Om.
            foreach (int[] present in new[] { new[] { 1, id }, new[] { 2, id }, new[] { 3, id + 1 } })
                Assert.Equal(1, Sync.SaveData("AttendanceTransaction", new object[] { "AttendanceID", "StudentID" }, new object[] { present[0], present[1] }, 1));
            // As in Registration, the form's DefaultPhoto.jpg is copied beside the test host only
            // when missing, and removed in the finally block only if copied here.
            string photo = System.IO.Path.Combine(Application.StartupPath, "DefaultPhoto.jpg");
            bool copied = !System.IO.File.Exists(photo);
            if (copied)
                System.IO.File.Copy("DefaultPhoto.jpg", photo);
            try
            {
                // Batch Search: the batch clicked, then its student double-clicked, opens her registration
                using (frmBatchsearch search = new frmBatchsearch())
                {
                    search.Show();
                    Raise(Field(search, "grdbatch"), "OnCellClick", new DataGridViewCellEventArgs(1, 0));
                    // The double-click opens her registration as a form of its own. It stays open
                    // after the search form is disposed, and it is found through OpenForms.
                    Raise(Field(search, "grdStudent"), "OnCellDoubleClick", new DataGridViewCellEventArgs(1, 0));
                }
                using (frmStudentRegistrations frm = Application.OpenForms.OfType<frmStudentRegistrations>().Single())
                {
                    // btnDetails hands the details report to a worker, so the loop waits for the
                    // viewer exactly as the identity-card test does.
                    Click(frm, "btnDetails");
                    System.Diagnostics.Stopwatch wait = System.Diagnostics.Stopwatch.StartNew();
                    Form details = null;
                    // the report's worker opens the viewer while the list of open forms is read
                    while (details == null && wait.ElapsedMilliseconds < 30000)
                    {
                        Application.DoEvents();
                        try { details = Application.OpenForms.Cast<Form>().SingleOrDefault(f => f is VELLENO.Reports.ReportsForm.frmStdRecipt); }
                        catch (InvalidOperationException) { }
                    }
                    Assert.NotNull(details);
                    DataTable attended = Shown(details, "AttendanceTransaction");
                    details.Dispose();
                    // Only her batch's sessions 1 and 2 may be listed; the IDs are sorted so the
                    // report's row order does not matter.
                    Assert.Equal(new[] { 1, 2 }, attended.Rows.Cast<DataRow>().Select(r => Convert.ToInt32(r["AttendanceID"])).OrderBy(a => a));
                }
            }
            finally
            {
                frmStudentRegistrations.isreg = false;   // Batch Search set it for the form it opened
                if (copied)
                    System.IO.File.Delete(photo);
            }
        }

        [Fact]
        public void Courses_DeletingACourseTakesItsSubjectsBatchesAndPayments()
        {
            // Batch 3 and payment 7 refer to subject 10, the subject of course 1, not to the
            // course itself.
            NewCourse(1, 10, 5000);
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 3, "Morning", 10 }, 2));
            Assert.Equal(1, Sync.SaveData("PaymentDetails", new object[] { "PayID", "StudID", "CourseID" }, new object[] { 7, 1, 10 }, 2));
            // The course is deleted by its ID as text, and the call is expected to return 1.
            Assert.Equal(1, Sync.deletecourse("1"));
            // Scalar returns the count as text, hence the string "0". No subject of course 1 and
            // no batch or payment on subject 10 may remain.
            Assert.Equal("0", Scalar("SELECT COUNT(*) FROM SubjectCourse WHERE Course=1"));
            Assert.Equal("0", Scalar("SELECT COUNT(*) FROM Batch WHERE nCourseID=10"));
            Assert.Equal("0", Scalar("SELECT COUNT(*) FROM PaymentDetails WHERE CourseID=10"));
        }

        [Fact]
        public void Timetable_TheTimetableOfAnInstructorListsTheDaysOfHisBatches()
        {
            // Trainer 4, Mira Sen, teaches batch 3 in room R1.
            NewCourse(1, 10, 5000);
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "Teaching" }, new object[] { 4, "Mira", "Sen", true }, 3));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID", "RoomNo" }, new object[] { 3, "Morning", 10, 4, "R1" }, 4));
            // BatchDays gives the batch day 2 from 9 to 10. The times are carried on 30 December
            // 1899, the zero date of the OLE Automation dates that Access uses for time-only
            // values.
            Assert.Equal(1, Sync.SaveData("BatchDays", new object[] { "dBatchID", "nDay", "startTime", "endTime" },
                new object[] { 3, 2, new DateTime(1899, 12, 30, 9, 0, 0), new DateTime(1899, 12, 30, 10, 0, 0) }, 3));
            using (InstructorWiseTimeTableReport frm = new InstructorWiseTimeTableReport())
            {
                frm.Show();
                ((ComboBox)Field(frm, "cmbInstructor")).SelectedIndex = 1;
                Click(frm, "btnView");
                DataTable dt = (DataTable)((DataGridView)Field(frm, "grdReport")).DataSource;
                // Day number 2 must be reported as Tuesday, with the batch given by its name.
                Assert.Equal("Tuesday", dt.Rows.Cast<DataRow>().Single()["Day"]);
                Assert.Equal("Morning", dt.Rows[0]["Batch"]);
            }
        }

        [Fact]
        public void Fees_ADiscountIsSpreadOverTheUnpaidInstallments()
        {
            Assert.True(SignIn("admin", "admin"));
            int id = NewStudent("Nina", "Das", 1);
            NewCourse(1, 10, 9000);
            Assert.Equal(1, Sync.SaveData("StudentSubject", new object[] { "StudID", "CourseID" }, new object[] { id, 10 }, 1));
            // Payment 1 has 9000 remaining over three installments, none of them paid yet.
            Assert.Equal(1, Sync.SaveData("PaymentDetails", new object[] { "PayID", "StudID", "CourseID", "RemainingAmount", "NoOfInst", "MultipleCourseIds", "PaymentMode" },
                new object[] { 1, id, 10, 9000, 3, false, 1 }, 6));
            // Installments 1 to 3 are 3000 each with no discount, falling due one, two and three
            // months ahead.
            for (int i = 1; i <= 3; i++)
                Assert.Equal(1, Sync.SaveData("InstallmentDetails", new object[] { "InstID", "PayID", "StudID", "StudPay", "InstallmentAmount", "InstalmentNo", "Discount", "InstallmentDate" },
                    new object[] { i, 1, id, 0, 3000, i, 0, DateTime.Now.Date.AddMonths(i) }, 7));
            // the installments' marks are read from the Images folder beside the program, here beside the tests
            ControlClass.getImagesPath = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(new Uri(GetType().Assembly.CodeBase).LocalPath), "Images") + "/";
            using (frmPayment frm = new frmPayment())
            {
                frm.Show();
                ComboBox students = (ComboBox)Field(frm, "ddlStudName");
                // The text sought has two spaces between the names, where NewStudent left MName
                // empty.
                students.SelectedIndex = students.FindStringExact("Nina  Das");
                ((ComboBox)Field(frm, "cmbCourseName")).SelectedIndex = 1;
                // the discount dialog opens modally: the user answers it once it is shown
                Answer(() => Application.OpenForms.Cast<Form>().FirstOrDefault(f => f is Discount), d =>
                {
                    // A discount of 1000 is entered and ticked for all installments, then
                    // confirmed.
                    Set(d, "txtDiscount", "1000");
                    ((CheckBox)Field(d, "chkAllInstallment")).Checked = true;
                    Click(d, "comButton1");
                }, () => Click(frm, "btnDiscount"));
            }
            // Contains checks that this exact text is among the collected messages.
            Assert.Contains("Discount Given Successfully", Messages);
            // The remaining amount falls from 9000 by the 1000 discount to 8000.
            Assert.Equal("8000", Scalar("SELECT RemainingAmount FROM PaymentDetails WHERE PayID=1"));
            DataTable inst = Query("SELECT InstallmentAmount, Discount FROM InstallmentDetails ORDER BY InstalmentNo");
            // 8000 over three unpaid installments is 2666.67 each. The amounts stored are 2667,
            // 2667 and 2666, which add back to exactly 8000.
            Assert.Equal(new[] { 2667, 2667, 2666 }, inst.Rows.Cast<DataRow>().Select(r => Convert.ToInt32(r[0])).ToArray());
            // The discount recorded on the rows must add up to the 1000 given.
            Assert.Equal(1000, inst.Rows.Cast<DataRow>().Sum(r => Convert.ToInt32(r[1])));
        }

        [Fact]
        public void PaymentReports_ThePaymentsOfAStudentAreReportedWithTheirSubject()
        {
            int id = NewStudent("Nina", "Das", 1);
            NewCourse(1, 10, 5000);
            Assert.Equal(1, Sync.SaveData("PaymentDetails", new object[] { "PayID", "StudID", "CourseID" }, new object[] { 1, id, 10 }, 2));
            // A single installment of 2500 against subject 10 is paid in full today under receipt
            // R1.
            Assert.Equal(1, Sync.SaveData("InstallmentDetails", new object[] { "InstID", "PayID", "StudID", "StudPay", "InstallmentAmount", "InstalmentNo", "PayDate", "ReceiptNo" },
                new object[] { 1, 1, id, 2500, 2500, 1, DateTime.Now.Date, "R1" }, 7));
            using (StudentPayment frm = new StudentPayment())
            {
                frm.Show();
                ((ComboBox)Field(frm, "ddlStudent")).SelectedIndex = 1;
                Click(frm, "viewStudentPayment");
                ObjectClass obj = (ObjectClass)Field(frm, "obj");
                // the viewer shows each table the report was given in a grid
                DataRow row = Shown((Control)Field(obj.studReceipt, "crystalReportViewer1"), "StudentPayment").Rows.Cast<DataRow>().Single();
                obj.studReceipt.Dispose();
                // The report row must name the student by first and last name, name the subject,
                // and give the 2500 paid.
                Assert.Equal("Nina Das", row["StudentName"]);
                Assert.Equal("Subject 10", row["Subject"]);
                Assert.Equal(2500, Convert.ToInt32(row["StudPay"]));
            }
        }

        [Fact]
        public void Attendance_TheMonthlyAttendanceCountsTheDaysEachStudentWasPresent()
        {
            int id = NewStudent("Om", "Pal", 1);
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 3, "Morning", 10 }, 2));
            Assert.Equal(1, Sync.SaveData("StudentBatch", new object[] { "nBatchID", "nStudentID", "nStatus" }, new object[] { 3, id, 0 }, 2));
            // The first day of the current month is used, so both sessions fall within the month
            // the report covers.
            DateTime month = new DateTime(DateTime.Now.Year, DateTime.Now.Month, 1);
            for (int day = 0; day < 2; day++)
            {
                Assert.Equal(1, Sync.SaveData("AttendanceMaster", new object[] { "AttendanceID", "BatchId", "AttendanceDate" }, new object[] { day + 1, 3, month.AddDays(day) }, 2));
                // Sessions 1 and 2 belong to batch 3 on the first and second of the month, and Om
                // attended both.
                Assert.Equal(1, Sync.SaveData("AttendanceTransaction", new object[] { "AttendanceID", "StudentID" }, new object[] { day + 1, id }, 1));
            }
            using (MonthlyAttendaceReport frm = new MonthlyAttendaceReport())
            {
                frm.Show();
                ((ComboBox)Field(frm, "cmbBatch")).SelectedIndex = 1;
                Click(frm, "btnView");
                DataTable dt = (DataTable)((DataGridView)Field(frm, "grdReport")).DataSource;
                // The report must give Om's single row a count of 2 days present.
                Assert.Equal(2, Convert.ToInt32(dt.Rows.Cast<DataRow>().Single()["Days Present"]));
            }
        }

        [Fact]
        public void Staff_AStaffRecordIsUpdatedInPlace()
        {
            // Trainer 4 exists first with only a first and last name.
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name" }, new object[] { 4, "Mira", "Sen" }, 2));
            DataSync staff = new DataSync { Trainer_ID = 4, T_FName = "Mira", T_LName = "Sen-Roy", T_City = "Pune", T_DOJ = DateTime.Now.Date, T_DOB = new DateTime(1990, 5, 1), Teaching = true, Remarks = "" };
            // funUpdateTrainerReg works from the properties set on the DataSync, with Trainer_ID
            // naming the row; it must return 1 and change that row's last name, city and teaching
            // flag.
            Assert.Equal(1, staff.funUpdateTrainerReg());
            DataRow row = Query("SELECT L_Name, City, Teaching FROM TrainerDetails WHERE TrainerID=4").Rows[0];
            Assert.Equal("Sen-Roy", row["L_Name"]);
            Assert.Equal("Pune", row["City"]);
            Assert.True(Convert.ToBoolean(row["Teaching"]));
        }

        [Fact]
        public void Tests_TheResultsOfATestAreReportedForItsBatch()
        {
            int id = NewStudent("Uma", "Iyer", 1);
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 3, "Morning", 10 }, 2));
            // Test 1, Unit 1, is out of 50 for batch 3; Uma scored 42 and was not absent.
            Assert.Equal(1, Sync.SaveData("Tests", new object[] { "TestID", "TestName", "MaximumMarks", "BatchID" }, new object[] { 1, "Unit 1", 50, 3 }, 3));
            Assert.Equal(1, Sync.SaveData("TestResults", new object[] { "TestID", "BatchID", "TestDate", "StudID", "MarksObtained", "StudAbsent" },
                new object[] { 1, 3, DateTime.Now.Date, id, 42, false }, 5));
            using (BatchTestResult frm = new BatchTestResult())
            {
                frm.Show();
                ((ComboBox)Field(frm, "cmbBatch")).SelectedIndex = 1;
                ((ComboBox)Field(frm, "cmbTest")).SelectedIndex = 1;
                Click(frm, "btnView");
                ObjectClass obj = (ObjectClass)Field(frm, "obj");
                // the viewer shows each table the report was given in a grid
                DataTable marks = Shown((Control)Field(obj.studReceipt, "crystalReportViewer1"), "TestResults");
                Assert.Equal("Uma Iyer", marks.Rows[0]["StudentName"]);
                // The marks are compared as text, so the column's numeric type does not matter.
                Assert.Equal("42", marks.Rows[0]["MarksObtained"].ToString());
                obj.studReceipt.Dispose();
            }
        }

        [Fact]
        public void ExpensesAndMaterials_ExpenseTypesAreSavedAndRefusedTwice()
        {
            Assert.True(SignIn("admin", "admin"));
            // Permission 23 is loaded for the signed-in admin before the settings form opens, as
            // in the other settings tests.
            getSettings.UserPermission(23);
            using (frmSettings frm = new frmSettings())
            {
                frm.Show();
                ((TabControl)Field(frm, "t")).SelectedIndex = 5;
                // The same expense type is typed and saved twice. Only one Rent row may exist, and
                // the second save must be refused with its message.
                Set(frm, "txtExpenseType", "Rent");
                Click(frm, "btnSaveExpence");
                Set(frm, "txtExpenseType", "Rent");
                Click(frm, "btnSaveExpence");
            }
            Assert.Equal("1", Scalar("SELECT COUNT(*) FROM ExpenseTypes WHERE Type='Rent'"));
            Assert.Contains("This expense type already exists.", Messages);
        }

        [Fact]
        public void ExpensesAndMaterials_ThreeItemsToIssueAreSavedOneAfterTheOtherAndListedByName()
        {
            Assert.True(SignIn("admin", "admin"));
            getSettings.UserPermission(23);
            using (frmSettings frm = new frmSettings())
            {
                frm.Show();
                ((TabControl)Field(frm, "t")).SelectedIndex = 4;
                // Pen, Book and Cap are saved in that order with no other step between them.
                foreach (string item in new[] { "Pen", "Book", "Cap" })
                {
                    Set(frm, "txtDiscription", item);
                    Click(frm, "btnSaveMaterial");
                }
                DataGridView grid = (DataGridView)Field(frm, "grdMaterials");
                // The grid's second column must list the three items sorted by name, the new-row
                // placeholder left out.
                Assert.Equal(new[] { "Book", "Cap", "Pen" }, grid.Rows.Cast<DataGridViewRow>().Where(r => !r.IsNewRow).Select(r => r.Cells[1].Value.ToString()));
            }
        }

        [Fact]
        public void ExpensesAndMaterials_TwoExpensesAreSavedOneAfterTheOtherAndOneOpenedIsUpdated()
        {
            Assert.True(SignIn("admin", "admin"));
            // Expense type 1 is Rent.
            Assert.Equal(1, Sync.SaveData("ExpenseTypes", new object[] { "ID", "Type" }, new object[] { 1, "Rent" }, 1));
            using (frmExpenses frm = new frmExpenses())
            {
                frm.Show();
                // Two expenses, 500 and then 250, are saved, Rent being chosen at index 1 before
                // each.
                foreach (string amount in new[] { "500", "250" })
                {
                    ((ComboBox)Field(frm, "cmbExpenses")).SelectedIndex = 1;
                    Set(frm, "txtExpenseAmount", amount);
                    Click(frm, "cmbSaveExpense");
                }
                DataGridView grid = (DataGridView)Field(frm, "grdExpenses");
                Assert.Equal(2, grid.Rows.Cast<DataGridViewRow>().Count(r => !r.IsNewRow));
                // the first row opened, its amount changed and updated
                object id = grid.Rows[0].Cells[0].Value;
                // Clicking column 3 of the first row loads that expense into the form, so the next
                // save updates it. Its ID, read before the click, finds the row to check.
                Raise(grid, "OnCellClick", new DataGridViewCellEventArgs(3, 0));
                Set(frm, "txtExpenseAmount", "300");
                Click(frm, "cmbSaveExpense");
                // The amount is read as decimal and must be 300.
                Assert.Equal(300m, Convert.ToDecimal(Query("SELECT Amount FROM Expenses WHERE ID=?", id).Rows[0][0]));
            }
        }

        [Fact]
        public void Announcements_AnSmsIsSentThroughTheGatewayTemplateAndLogged()
        {
            Assert.True(SignIn("admin", "admin"));
            int id = NewStudent("Lata", "Roy", 1);
            // the gateway: a listener on this machine that answers each request and keeps its address
            System.Net.HttpListener gateway = new System.Net.HttpListener();
            // Random.Next excludes its upper bound, so the port lies between 20000 and 29999.
            int port = new Random().Next(20000, 30000);
            gateway.Prefixes.Add("http://127.0.0.1:" + port + "/");
            gateway.Start();
            // The listener takes a single request, answers it with OK, and returns the path and
            // query the program asked for.
            System.Threading.Tasks.Task<string> sent = System.Threading.Tasks.Task.Run(() =>
            {
                System.Net.HttpListenerContext request = gateway.GetContext();
                byte[] ok = System.Text.Encoding.ASCII.GetBytes("OK");
                request.Response.OutputStream.Write(ok, 0, ok.Length);
                request.Response.Close();
                return request.Request.RawUrl;
            });
            // the gateway's address, account and sender, saved on the SMS tab of the settings
            using (frmSettings settings = new frmSettings())
            {
                settings.Show();
                ((TabControl)Field(settings, "t")).SelectedIndex = 1;
                // The template holds the gateway's address and bracketed markers for the user ID,
                // password, sender, mobile number and message.
                Set(settings, "txtSmsServerString", "http://127.0.0.1:" + port + "/sms?u=[userid]&p=[password]&from=[Senderid]&to=[mobile]&text=[message]");
                Set(settings, "txtSmsUserID", "inst");
                Set(settings, "txtSmsPassword", "secret");
                Set(settings, "txtSender", "INST");
                Click(settings, "btnSaveSMS");
            }
            using (frmAnnouncement frm = new frmAnnouncement())
            {
                frm.Show();
                ((RadioButton)Field(frm, "rdbAll")).Checked = true;
                // Listing all registered students puts Lata first, and her row is ticked.
                Click(frm, "btnAllRegGo");
                ((ListView)Field(frm, "lstStudents")).Items[0].Checked = true;
                Set(frm, "txtMessage", "Hello");
                Click(frm, "btnSendSms");
            }
            gateway.Stop();
            // sent.Result waits for the one request. Each marker must be replaced: inst, secret,
            // INST, her contact 9800000 plus her ID, and Hello.
            Assert.Equal("/sms?u=inst&p=secret&from=INST&to=9800000" + id + "&text=Hello", sent.Result);
            Assert.Contains("Message sent successfully", Messages);
            // The send must be logged in SmsLog under her StudID.
            Assert.Equal(id.ToString(), Scalar("SELECT StudID FROM SmsLog"));
        }

        /// <summary>Does what opens the dialog, and answers the dialog, once it shows, as the user does.</summary>
        static void Answer(CommonDialog dialog, Action<Form> answer, Action open)
        {
            // Mono's dialogs open on ~/Desktop, whose absence they report in a box of their own
            System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop));
            // The common dialog keeps its window in a private field named form, which the other
            // overload watches until it is visible.
            Answer(() => (Form)Field(dialog, "form"), answer, open);
        }

        /// <summary>Does what opens a modal form, and answers the form (shown: the form, or null), once it shows.</summary>
        static void Answer(Func<Form> shown, Action<Form> answer, Action open)
        {
            // A WinForms timer ticks on this thread, so its ticks run inside the modal loop that
            // open enters. Each tick looks for the form and, once it is visible, stops the timer
            // and posts the answer.
            using (Timer user = new Timer { Interval = 50 })
            {
                user.Tick += delegate
                {
                    Form form = shown();
                    if (form == null || !form.Visible)
                        return;
                    user.Stop();
                    // answered after this tick, so that what the answer opens is not left inside it
                    form.BeginInvoke((MethodInvoker)(() => answer(form)));
                };
                user.Start();
                // open returns only when the modal form closes, which the posted answer brings
                // about. The timer is then disposed with the using block.
                open();
            }
        }

        [Fact]
        public void Documents_TheDocumentsOfAStudentAreListedAndSavedInPlaceOfThoseSavedBefore()
        {
            Assert.True(SignIn("admin", "admin"));
            NewStudent("Asha", "Rai", 1);
            // Document type 1 is Marksheet.
            Assert.Equal(1, Sync.SaveData("Document_Type", new object[] { "Doc_Id", "Doc_Type", "Status" }, new object[] { 1, "Marksheet", 0 }, 2));
            Registration("tabDocument", frm =>
            {
                DataGridView listed = (DataGridView)Field(frm, "dgvAttachment");
                FileDialog dialog = (FileDialog)Field(frm, "ofdDocument");
                OpenOnNoImages(dialog);
                // Two rounds, first.jpg and then second.jpg, each chosen through the file dialog,
                // added and saved.
                foreach (string file in new[] { "first.jpg", "second.jpg" })
                {
                    // choosing the student lists the documents saved before
                    ((ComboBox)Field(frm, "cboStudentName")).SelectedIndex = 1;
                    string path = System.IO.Path.Combine(Folder, file);
                    // Each round writes a blank 20 by 20 JPEG under the name being attached.
                    using (System.Drawing.Bitmap page = new System.Drawing.Bitmap(20, 20))
                        page.Save(path, System.Drawing.Imaging.ImageFormat.Jpeg);
                    ((ComboBox)Field(frm, "cboDocumentType")).SelectedIndex = 1;
                    Answer(dialog, d =>
                    {
                        ((ComboBox)Field(dialog, "fileNameComboBox")).Text = path;
                        ((Button)Field(dialog, "openSaveButton")).PerformClick();
                    }, () => Click(frm, "btnBrowse"));
                    Click(frm, "btnAdd");
                    // In the second round, choosing the student lists first.jpg as saved before,
                    // so adding second.jpg makes 2 rows.
                    Assert.Equal(file == "first.jpg" ? 1 : 2, listed.Rows.Count);
                    Click(frm, "btnSave_Attachment");
                }
            });
            Assert.Contains("Document Images Saved Successfully.", Messages);
            // Saving replaces the rows saved before with those listed, so exactly first.jpg and
            // second.jpg remain, in order, and not three rows.
            DataTable docs = Query("SELECT Image_Name, Image_Document FROM Attached_Documents ORDER BY Attach_Id");
            Assert.Equal(new object[] { "first.jpg", "second.jpg" }, docs.Rows.Cast<DataRow>().Select(r => r[0]));
            Assert.NotEmpty((byte[])docs.Rows[1]["Image_Document"]);
        }

        [Fact]
        public void Backup_ABackupCopiesTheDatabaseIntoADatedFolder()
        {
            // the user picks a folder on the desktop, where the dialog opens
            string target = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), System.IO.Path.GetFileName(Folder));
            // The folder takes the temp folder's unique name, so it does not collide with anything
            // on the desktop, and the finally block deletes it.
            System.IO.Directory.CreateDirectory(target);
            try
            {
                using (Backup frm = new Backup())
                {
                    frm.Show();
                    FolderBrowserDialog dialog = (FolderBrowserDialog)Field(frm, "folderBrowserDialog1");
                    Answer(dialog, d =>
                    {
                        object folders = Field(dialog, "folderBrowserTreeView");
                        // The dialog's tree is a private field, and its SelectedPath is set by
                        // reflection before OK is pressed, which picks target.
                        folders.GetType().GetProperty("SelectedPath").SetValue(folders, target);
                        ((Button)Field(dialog, "okButton")).PerformClick();
                    }, () => Click(frm, "btnBackup"));
                    // Choosing the folder alone copies nothing; btnGoBackup runs the copy.
                    Click(frm, "btnGoBackup");
                }
                Assert.Contains("Backup completed successfully.", Messages);
                // The copy must be CIMSDB.mdb inside target/VELLENOBackup_ plus today's date as
                // yyyyMMdd.
                Assert.True(System.IO.File.Exists(System.IO.Path.Combine(target, "VELLENOBackup_" + DateTime.Now.ToString("yyyyMMdd"), "CIMSDB.mdb")));
            }
            finally
            {
                System.IO.Directory.Delete(target, true);
            }
        }

        [Fact]
        public void Settings_TheFinancialYearAndReceiptNumberComeFromTheSettings()
        {
            // Configuration row 1 gets financial year 2030-2031 and current receipt number 41, and
            // LoadConfiguration is called again to read them.
            Assert.Equal(1, Sync.UpdateTable("Configuration", new object[] { "1", "FinancialYear", "CurrentReceiptNo" }, new object[] { "1", "2030-2031", 41 }, 2));
            getSettings.LoadConfiguration();
            // The year 2030-2031 must run from 1 April 2030 to 31 March 2031.
            Assert.Equal(new DateTime(2030, 4, 1), getSettings.dtFrom);
            Assert.Equal(new DateTime(2031, 3, 31), getSettings.dtTo);
            // The receipt number is the financial year, a slash, and the current number 41.
            Assert.Equal("2030-2031/41", getSettings.getReceiptNo());
        }

        /// <summary>Opens the registration form on one of its tabs, as the program does; the form loads DefaultPhoto.jpg
        /// beside the running program, here the test host.</summary>
        private static void Registration(string tab, Action<frmStudentRegistrations> use)
        {
            // The form loads DefaultPhoto.jpg beside the test host. The file is copied there only
            // when missing, and removed afterwards only if this call copied it, once the form has
            // been disposed.
            string photo = System.IO.Path.Combine(Application.StartupPath, "DefaultPhoto.jpg");
            bool copied = !System.IO.File.Exists(photo);
            if (copied)
                System.IO.File.Copy("DefaultPhoto.jpg", photo);
            try
            {
                using (frmStudentRegistrations frm = new frmStudentRegistrations())
                {
                    // The tab is chosen after Show, through its TabPage field, and only then is
                    // the form handed to use.
                    frm.Show();
                    ((TabControl)Field(frm, "tabControl1")).SelectedTab = (TabPage)Field(frm, tab);
                    use(frm);
                }
            }
            finally
            {
                if (copied)
                    System.IO.File.Delete(photo);
            }
        }

        [Fact]
        public void Enquiries_TheCallSummaryCountsEveryCallOfTheDay()
        {
            // Status 1, Interested, counts as productive.
            Assert.Equal(1, Sync.SaveData("FollowupStatus", new object[] { "ID", "Status", "Productive" }, new object[] { 1, "Interested", true }, 2));
            // Three calls are made today, at 10, 11 and 12 o'clock, by user 1 with that status.
            for (int i = 1; i <= 3; i++)
                Assert.Equal(1, Sync.SaveData("FollowupDetails", new object[] { "StudID", "CallDate", "Remarks", "CalledBy", "Status" }, new object[] { 1, DateTime.Now.Date.AddHours(9 + i), "Call " + i, 1, 1 }, 4));
            using (CallSummaryOfDay frm = new CallSummaryOfDay())
            {
                frm.Show();
                Click(frm, "btnShow");
                ObjectClass obj = (ObjectClass)Field(frm, "obj");
                DataRow row = Shown((Control)Field(obj.studReceipt, "crystalReportViewer1"), "UserwiseProductiveCount").Rows.Cast<DataRow>().Single();
                obj.studReceipt.Dispose();
                // The summary's single row must count all three calls as productive for user 1 and
                // none as unproductive.
                Assert.Equal("1", row["UserID"].ToString());
                Assert.Equal("3", row["Productive"].ToString());
                Assert.Equal("0", row["Unproductive"].ToString());
            }
        }

        [Fact]
        public void PaymentReports_TheAccountStatementIsMadeBeforeAnyInstallmentIsPaid()
        {
            Assert.Equal(1, Sync.SaveData("ExpenseTypes", new object[] { "ID", "Type" }, new object[] { 1, "Rent" }, 1));
            // One 500 Rent expense is dated today, and no installment exists at all.
            Assert.Equal(1, Sync.SaveData("Expenses", new object[] { "ExpenseTypeID", "Amount", "ExpenseDate" }, new object[] { 1, 500, DateTime.Now.Date }, 2));
            using (AccountStatementReports frm = new AccountStatementReports())
            {
                frm.Show();
                Click(frm, "btnView");
                ObjectClass obj = (ObjectClass)Field(frm, "obj");
                Control viewer = (Control)Field(obj.studReceipt, "crystalReportViewer1");
                DataRow opening = Shown(viewer, "AccountStatement").Rows.Cast<DataRow>().Single();
                DataRow expense = Shown(viewer, "CreditAmount").Rows.Cast<DataRow>().Single();
                obj.studReceipt.Dispose();
                // The opening balance must be 0, and the expense must appear as Rent (Expense)
                // with a balance of -500.
                Assert.Equal(0, Convert.ToInt32(opening["OpeningBalance"]));
                Assert.Equal("Rent (Expense)", expense["Name"]);
                Assert.Equal(-500, Convert.ToInt32(expense["Balance"]));
            }
        }

        [Fact]
        public void Attendance_AStudentAbsentFromEverySessionIsReportedAbsent()
        {
            int id = NewStudent("Om", "Pal", 1);
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 3, "Morning", 10 }, 2));
            Assert.Equal(1, Sync.SaveData("StudentBatch", new object[] { "nBatchID", "nStudentID", "nStatus" }, new object[] { 3, id, 0 }, 2));
            // Batch 3 has one session today, and no AttendanceTransaction row records Om at it.
            Assert.Equal(1, Sync.SaveData("AttendanceMaster", new object[] { "AttendanceID", "BatchId", "AttendanceDate" }, new object[] { 1, 3, DateTime.Now.Date }, 2));
            using (StudentAttendanceDatewise frm = new StudentAttendanceDatewise())
            {
                frm.Show();
                ((ComboBox)Field(frm, "cmbBatch1")).SelectedIndex = 1;
                ((ComboBox)Field(frm, "cmbStudent")).SelectedValue = id.ToString();
                Click(frm, "comButton1");
                ObjectClass obj = (ObjectClass)Field(frm, "obj");
                DataTable sessions = Shown((Control)Field(obj.studReceipt, "crystalReportViewer1"), "studentpresenty");
                obj.studReceipt.Dispose();
                // The report for Om must list that one session with the status Absent.
                Assert.Equal("Absent", sessions.Rows.Cast<DataRow>().Single()["Status"]);
            }
        }

        [Fact]
        public void Settings_SmtpDetailsWithoutAPortAreRefused()
        {
            Assert.True(SignIn("admin", "admin"));
            getSettings.UserPermission(23);
            using (frmSettings frm = new frmSettings())
            {
                frm.Show();
                ((TabControl)Field(frm, "t")).SelectedIndex = 2;
                // Server, user and password are filled in, but the port is left empty.
                Set(frm, "txtSMTPServer", "127.0.0.1");
                Set(frm, "txtSMTPUserID", "office");
                Set(frm, "txtSMTPPassword", "secret1");
                Set(frm, "txtEmailPortNo", "");
                Click(frm, "btnSMTPSave");
            }
            // Saving must be refused with the port message, trailing space included.
            Assert.Contains("Please enter port number. ", Messages);
        }
    }
}
