/*
 * Drives the payment form, the payment reports, the student registration form and the main window
 * as a user would, on the fresh database that the Institute base class builds for each test. The
 * constructor signs in and saves a shared course, subject and batch. Each test then adds its own
 * students and payments through Sync.SaveData and opens a form. It reaches the form's private
 * controls through Field and Set, clicks through Click or Raise, and asserts on control values, on
 * rows read back with Scalar and Query, or on the message-box texts collected in Messages. Report
 * output is read through Shown, which finds the DataTable that a report viewer places in a grid.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Forms;
using Xunit;

namespace Institute.Tests
{
    /// <summary>The payment form and the payment reports, as the user opens them.</summary>
    public class FormTests : Institute
    {
        /// <summary>
        /// xUnit makes a new instance for every test, so this runs before each one, after the base
        /// constructor has made the empty database. It saves course 1 (Computer, fees 6000), its
        /// subject 10 (Tally, fees 6000) and batch 3 (Morning). The batch's nCourseID points at
        /// subject 10, not at course 1, and the tests below depend on these IDs. In every SaveData
        /// call in this file the last argument is one less than the number of columns named, and
        /// the call is expected to return 1.
        /// </summary>
        public FormTests()
        {
            // JobTests shows that an admin sign-in sets getSettings.isAdmin and currentuserID, and
            // the forms opened below run under that user.
            Assert.True(SignIn("admin", "admin"));
            Assert.Equal(1, Sync.SaveData("Course", new object[] { "CourseID", "Name", "Fees", "MonthlyFees", "IsCourseLevel" }, new object[] { 1, "Computer", 6000, 0, false }, 4));
            Assert.Equal(1, Sync.SaveData("SubjectCourse", new object[] { "CourseID", "Name", "Fees", "Course", "MonthlyFees" }, new object[] { 10, "Tally", 6000, 1, 0 }, 4));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID" }, new object[] { 3, "Morning", 10 }, 2));
        }

        /// <summary>
        /// Registration hands the payment form its student through the static frmPayment.m_Studid,
        /// and choosing a subject then fills in that subject's fee.
        /// </summary>
        [Fact]
        public void Fees_ThePaymentFormOpensOnTheStudentTheRegistrationHandsIt()
        {
            // Student 1, registration number 0001001, is tied to subject 10 through StudentSubject
            // and to course 1 through StudentCourse.
            Assert.Equal(1, Sync.SaveData("StudentReg", new object[] { "StudID", "FName", "LName", "Reg", "StudStatus", "RegistrationNumber" }, new object[] { 1, "Nina", "Das", 1, 1, "0001001" }, 5));
            Assert.Equal(1, Sync.SaveData("StudentSubject", new object[] { "StudID", "CourseID" }, new object[] { 1, 10 }, 1));
            Assert.Equal(1, Sync.SaveData("StudentCourse", new object[] { "StudID", "CourseID" }, new object[] { 1, 1 }, 1));
            // The field is static and is set before the constructor runs, so the form already
            // finds it when it loads; ddlStudName is then expected to hold the value "1" as a
            // string.
            frmPayment.m_Studid = 1;
            using (frmPayment frm = new frmPayment())
            {
                frm.Show();
                Assert.Equal("1", ((ComboBox)Field(frm, "ddlStudName")).SelectedValue);
                ComboBox subjects = (ComboBox)Field(frm, "cmbCourseName");
                // The student's one subject, Tally, is expected at index 1; choosing it must bring
                // its 6000 fee from SubjectCourse into txtCourseFee.
                subjects.SelectedIndex = 1;
                Assert.Equal("6000", ((Control)Field(frm, "txtCourseFee")).Text);
            }
        }

        [Fact]
        public void Fees_AStudentFoundByRegistrationNumberIsChosenWithItsFeesOnTheMonthlyAndOtherFeesTabs()
        {
            // Typing is a monthly subject with no one-off fee and 500 a month; Library, at 200, is
            // the one optional fee.
            Assert.Equal(1, Sync.SaveData("SubjectCourse", new object[] { "CourseID", "Name", "Fees", "Course", "MonthlyFees" }, new object[] { 11, "Typing", 0, 1, 500 }, 4));
            Assert.Equal(1, Sync.SaveData("OptionalFees", new object[] { "FeesID", "Discription", "Amount" }, new object[] { 1, "Library", 200 }, 2));
            // This saves students 1 and 2, with registration numbers 0001001 and 0001002 and
            // contacts 9800000001 and 9800000002, and both take Typing.
            for (int id = 1; id <= 2; id++)
            {
                Assert.Equal(1, Sync.SaveData("StudentReg", new object[] { "StudID", "FName", "MName", "LName", "Reg", "StudStatus", "RegistrationNumber", "Contact" }, new object[] { id, "Student", "", id.ToString(), 1, 1, "000100" + id, "980000000" + id }, 7));
                Assert.Equal(1, Sync.SaveData("StudentSubject", new object[] { "StudID", "CourseID" }, new object[] { id, 11 }, 1));
            }
            using (frmPayment frm = new frmPayment())
            {
                frm.Show();
                ((ComboBox)Field(frm, "ddlStudName")).SelectedValue = "1";   // the installment tab's student first
                TabControl tabs = (TabControl)Field(frm, "tabControl1");
                // The installment tab keeps student 1 while the monthly tab searches for student
                // 2, so the StudID saved below shows which tab's student the monthly save uses.
                tabs.SelectedTab = (TabPage)Field(frm, "tabMonthlyPayment");
                // The user types 1002 without the leading zeros of 0001002, and this is expected
                // to find student 2.
                Set(frm, "txtRegNoMonthly", "1002");
                Click(frm, "btnsearchRegNoMonthly");
                Assert.Equal("2", ((ComboBox)Field(frm, "cmbStudNameMonthlyPay")).SelectedValue);
                // The list must hold exactly one subject, shown as the subject name followed by
                // its course in brackets.
                ListViewItem subject = ((ListView)Field(frm, "lstSubjectsMonthlyPay")).Items.Cast<ListViewItem>().Single();
                Assert.Equal("Typing (Computer )", subject.Text);
                subject.Checked = true;
                // The user types the total before saving, and the installment saved must carry
                // StudID 2, the monthly tab's student.
                Set(frm, "txtTotMonthlySubFees", "500");
                Click(frm, "btnSaveMonthlyPay");
                Assert.Contains("Student monthly payment saved successfully.", Messages);
                Assert.Equal("2", Scalar("SELECT StudID FROM InstallmentDetails"));
                tabs.SelectedTab = (TabPage)Field(frm, "tabOtherFees");
                // The other-fees tab has its own registration-number search, and finding student 2
                // there must also enable its save button.
                Set(frm, "txtOthFRegNo", "1002");
                Click(frm, "btnOthFGo");
                Assert.Equal("2", ((ComboBox)Field(frm, "ddlOthFStudName")).SelectedValue);
                Assert.True(((Button)Field(frm, "btnOthFSave")).Enabled);
                ((ListView)Field(frm, "lvOtherFees")).Items.Cast<ListViewItem>().Single(i => i.Text == "Library").Checked = true;
                Click(frm, "btnOthFSave");
                // The optional fee ticked for Library must be saved against student 2.
                Assert.Equal("2", Scalar("SELECT StudID FROM StudentsOtherFees"));
                // Searching by contact on the same tab must switch its student to 1, because
                // 9800000001 is student 1's contact.
                Set(frm, "txtContactOtherFee", "9800000001");
                Click(frm, "btnSearchContactOF");
                Assert.Equal("1", ((ComboBox)Field(frm, "ddlOthFStudName")).SelectedValue);
            }
        }

        /// <summary>
        /// One active student with an unpaid installment in batch 3, and then a refund to the same
        /// student, must each be listed by the zero-padded registration number.
        /// </summary>
        [Fact]
        public void PaymentReports_TheOutstandingAndRefundReportsListTheirStudentsByRegistrationNumber()
        {
            // Om Pal is student 1 with registration number 0001002, in batch 3 with nStatus 0.
            Assert.Equal(1, Sync.SaveData("StudentReg", new object[] { "StudID", "FName", "LName", "Reg", "StudStatus", "RegistrationNumber" }, new object[] { 1, "Om", "Pal", 1, 1, "0001002" }, 5));
            Assert.Equal(1, Sync.SaveData("StudentBatch", new object[] { "nBatchID", "nStudentID", "nStatus" }, new object[] { 3, 1, 0 }, 2));
            Assert.Equal(1, Sync.SaveData("PaymentDetails", new object[] { "PayID", "StudID", "CourseID", "BatchID", "MultipleCourseIds" }, new object[] { 1, 1, 10, 3, false }, 4));
            // Installment 1 of payment 1 is 3000, fell due yesterday and has nothing paid (StudPay
            // 0); this is what the outstanding report for the batch is expected to pick up.
            Assert.Equal(1, Sync.SaveData("InstallmentDetails", new object[] { "InstID", "PayID", "StudID", "StudPay", "InstallmentAmount", "InstalmentNo", "InstallmentDate" },
                new object[] { 1, 1, 1, 0, 3000, 1, DateTime.Now.Date.AddDays(-1) }, 6));
            using (BatchWiseOutstanding frm = new BatchWiseOutstanding())
            {
                frm.Show();
                ((ComboBox)Field(frm, "ddlBat")).SelectedIndex = 1;   // active students only, as the form opens
                Click(frm, "viewOutStandingBath");
                DataGridView grid = (DataGridView)Field(frm, "dgvOutstanding");
                // The one data row, leaving out the grid's new-row placeholder, must show the
                // registration number as stored, leading zeros included.
                Assert.Equal("0001002", grid.Rows.Cast<DataGridViewRow>().Single(r => !r.IsNewRow).Cells["RegistrationNumber"].Value);
            }
            // The refund row is written with a raw query, and the ? placeholder receives today's
            // date as a parameter.
            Sync.Myquery("INSERT INTO Refund (StudID, RefundAmount, RefundDate) VALUES (1, 500, ?)", DateTime.Now.Date);
            using (DateWiseRefund frm = new DateWiseRefund())
            {
                frm.Show();
                // The report is run with its filters left as the form opens, and it is expected to
                // cover today's refund.
                Click(frm, "btnView");
                DataTable refunds = (DataTable)((DataGridView)Field(frm, "grdReport")).DataSource;
                // The report's DataTable names this column "Reg. No.".
                Assert.Equal("0001002", refunds.Rows.Cast<DataRow>().Single()["Reg. No."]);
            }
        }

        /// <summary>
        /// Two students paid today, and with the inactive box unticked only the active one may
        /// appear in the report.
        /// </summary>
        [Fact]
        public void PaymentReports_TheDateWisePaymentsListOnlyTheStudentsOfTheTickedStatuses()
        {
            for (int id = 1; id <= 2; id++)
            {
                // student 1 active, student 2 inactive, each paid today
                Assert.Equal(1, Sync.SaveData("StudentReg", new object[] { "StudID", "FName", "LName", "Reg", "StudStatus", "RegistrationNumber" }, new object[] { id, "Student", id.ToString(), 1, id, "000100" + id }, 5));
                // Each student's installment uses the student's ID as InstID and PayID, has 1000
                // paid of 6000, and is dated today.
                Assert.Equal(1, Sync.SaveData("InstallmentDetails", new object[] { "InstID", "PayID", "StudID", "StudPay", "InstallmentAmount", "InstalmentNo", "PayDate" },
                    new object[] { id, id, id, 1000, 6000, 1, DateTime.Now.Date }, 6));
            }
            using (DateWisePaymentRecieved frm = new DateWisePaymentRecieved())
            {
                frm.Show();
                ((CheckBox)Field(frm, "chkInactive")).Checked = false;
                // With chkInactive unticked only student 1 (StudStatus 1) is expected; student 2
                // was saved with StudStatus 2.
                Click(frm, "btnPaymentReceicedView");
                ObjectClass obj = (ObjectClass)Field(frm, "obj");
                // The report form is held by the form's ObjectClass field obj as studReceipt, and
                // its Crystal viewer is searched for the grid showing the DatewiseStudentPayment
                // table.
                DataTable paid = Shown((Control)Field(obj.studReceipt, "crystalReportViewer1"), "DatewiseStudentPayment");
                // The report form is disposed before the assertion, so it does not stay open when
                // the assertion fails.
                obj.studReceipt.Dispose();
                Assert.Equal("0001001", paid.Rows.Cast<DataRow>().Single()["RegNo"]);
            }
        }

        /// <summary>
        /// A photo chosen through Add Photo must be saved in StudentReg.Picture, and it must also
        /// appear on the identity card. Registering through the main window's menu and Batch Search
        /// must reuse the registration forms already open.
        /// </summary>
        [Fact]
        public void Students_APhotoAddedFromAFileIsSavedWithTheStudentAndOnItsIdentityCard()
        {
            // A 30 by 36 image filled with red is written as a PNG in the test's folder; later
            // checks read its middle pixel at (15, 18).
            string photo = Path.Combine(Folder, "anita.png");
            using (Bitmap red = new Bitmap(30, 36))
            {
                using (Graphics g = Graphics.FromImage(red))
                    g.Clear(Color.Red);
                red.Save(photo, System.Drawing.Imaging.ImageFormat.Png);
            }
            // A student's names, contact and registration number typed, and the course and its subject ticked
            void Fill(Form frm, string first, string last, string contact, string number)
            {
                Set(frm, "txtFName", first);
                Set(frm, "txtLName", last);
                Set(frm, "txtContactNo", contact);
                Set(frm, "txtRegistrationNo", number);
                // Cell (0, 0) of each grid is clicked; the constructor made only one course and
                // one subject, so these are course 1 and subject 10.
                Raise(Field(frm, "gdvCourse"), "OnCellClick", new DataGridViewCellEventArgs(0, 0));
                Raise(Field(frm, "dgSubject"), "OnCellClick", new DataGridViewCellEventArgs(0, 0));
            }
            // The form loads DefaultPhoto.jpg beside the running program, here the test host.
            string empty = Path.Combine(Application.StartupPath, "DefaultPhoto.jpg");
            // The file is copied only when no DefaultPhoto.jpg is present yet, and copied records
            // this so the finally block deletes only a file this test added.
            bool copied = !File.Exists(empty);
            if (copied)
                File.Copy("DefaultPhoto.jpg", empty);
            try
            {
                // The Timer belongs to this thread, so its ticks can only run while a message loop
                // is pumping, here inside the dialogs that the Add Photo click opens.
                using (frmStudentRegistrations frm = new frmStudentRegistrations())
                using (Timer user = new Timer { Interval = 50 })
                {
                    // The form's licence check sets the paths again: the database and its photos are in the test's folder
                    ControlClass.s_getDBPath = ControlClass.getStudentPhotosPath = Folder;
                    frm.Show();
                    Fill(frm, "Anita", "Sharma", "9812345678", "101");
                    // Add Photo: the user takes Browse, then opens the file in the file dialog.
                    object files = Field(frm, "openStudPhoto");
                    OpenOnNoImages((FileDialog)files);
                    user.Tick += delegate
                    {
                        // Each tick presses Browse on any visible ImageOption form, which answers
                        // the first step of Add Photo. ToList copies the open-forms list before a
                        // click can change it.
                        foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f is ImageOption && f.Visible).ToList())
                            ((Button)Field(f, "btnBrowse")).PerformClick();
                        // The FileDialog keeps its window in a private field named form. Once that
                        // window is visible, the photo's full path is typed as the file name and
                        // Open is pressed.
                        if (((Form)Field(files, "form")).Visible)
                        {
                            ((ComboBox)Field(files, "fileNameComboBox")).Text = photo;
                            ((Button)Field(files, "openSaveButton")).PerformClick();
                        }
                    };
                    user.Start();
                    Label addPhoto = (Label)Field(frm, "label33");
                    // Raise returns only after the label's click handling has finished, dialogs
                    // included. The timer is stopped right after, so it cannot press Browse in the
                    // later steps.
                    Raise(addPhoto, "OnClick", EventArgs.Empty);
                    user.Stop();
                    // The label's text changing to Clear Photo is how the form shows that it now
                    // holds a photo.
                    Assert.Equal("Clear Photo", addPhoto.Text);
                    Click(frm, "btnSave");
                }
                // Anita is the only student so far, so the single StudID read is hers; placing her
                // in batch 3 lets Batch Search list her below.
                Assert.Equal(1, Sync.SaveData("StudentBatch", new object[] { "nBatchID", "nStudentID", "nStatus" }, new object[] { 3, Convert.ToInt32(Scalar("SELECT StudID FROM StudentReg")), 0 }, 2));
                // Before Show, the main window's own Shown handler is removed. A delegate built
                // for the same method on the same instance compares equal, so -= removes the
                // subscribed handler. BuildMenu is then called directly to build the menu strip.
                using (VELLENO.frmMainMDI main = new VELLENO.frmMainMDI())
                {
                    // The main window on screen with its menu; its start's database and sign-in are the test's own
                    main.Shown -= (EventHandler)Delegate.CreateDelegate(typeof(EventHandler), main, "frmMainMDI_Shown");
                    main.Show();
                    Call(main, "BuildMenu");
                    // A form opened from the main window's Student menu
                    void Open(string entry) => main.MainMenuStrip.Items.Cast<ToolStripMenuItem>().Single(g => g.Text == "Student").DropDownItems.Cast<ToolStripItem>().Single(i => i.Text == entry).PerformClick();
                    // The registration form as Batch Search or the menu left it on screen
                    frmStudentRegistrations Registration(bool update)
                    {
                        ControlClass.s_getDBPath = ControlClass.getStudentPhotosPath = Folder;   // the form's licence check set them again
                        // isupdate picks the form: true for a form opened from Batch Search on an
                        // existing student, false for a new registration. Single fails when there
                        // is no such form or there are two.
                        return main.MdiChildren.OfType<frmStudentRegistrations>().Single(f => f.isupdate == update);
                    }
                    // Batch Search: the batch clicked, then its student double-clicked, opens the registration with its subject ticked
                    Form FromBatchSearch()
                    {
                        Open("Batch Search");
                        Form search = main.MdiChildren.Single(f => f is frmBatchsearch);
                        // Column 1 of row 0 in each grid is clicked: batch 3, the only batch, and
                        // Anita, the only student in it.
                        Raise(Field(search, "grdbatch"), "OnCellClick", new DataGridViewCellEventArgs(1, 0));
                        Raise(Field(search, "grdStudent"), "OnCellDoubleClick", new DataGridViewCellEventArgs(1, 0));
                        Form student = Registration(true);
                        Assert.Equal(true, ((DataGridView)Field(student, "dgSubject")).Rows[0].Cells[0].FormattedValue);
                        return student;
                    }
                    // This first round only opens a form and closes it, so the next
                    // Registration(false) finds exactly one new-student form.
                    FromBatchSearch().Close();   // unsaved
                    // Then Student > Registration registers a new student
                    Open("Registration");
                    Fill(Registration(false), "Ravi", "Rao", "9812345679", "102");
                    // Ravi's save is the second of the three registrations counted at the end.
                    Click(Registration(false), "btnSave");
                    // A new student's form left open while a student's form from Batch Search is closed unsaved, then brought back
                    Open("Registration");
                    // The new-student form opened here must outlive a Batch Search form opened and
                    // closed on top of it. Student > Registration must then return this same form
                    // rather than a second one.
                    Form frm = Registration(false);
                    FromBatchSearch().Close();
                    Open("Registration");
                    Assert.Same(frm, Registration(false));
                    Fill(frm, "Kiran", "Das", "9812345670", "103");
                    Click(frm, "btnSave");
                    // A student's form left open is brought back by Student > Registration, and still updates her
                    Form opened = FromBatchSearch();
                    // With an update form open, the Registration menu entry must bring that same
                    // form forward. Saving it then updates Anita instead of registering anyone.
                    Open("Registration");
                    Assert.Same(opened, Registration(true));
                    Set(opened, "txtAddress", "MG Road");
                    Click(opened, "btnSave");
                    // After a successful update the form is expected to dispose itself.
                    Assert.True(opened.IsDisposed);
                }
                // The update of Anita's address must be the last message shown.
                Assert.Equal("Student details updated successfully.", Messages.Last());
                Assert.Equal("MG Road", Scalar("SELECT Address FROM StudentReg WHERE FName='Anita'"));
                // The base class answers each box with Answer, which stays Yes, so the
                // registration question is answered Yes three times: Anita, Ravi and Kiran.
                Assert.Equal(3, Messages.Count(m => m == "Student Registered Successfully.\n Do you want to go for payment?"));
                // All three registered students must have a StudFeeDetails row, listed here by
                // first name.
                Assert.Equal(new[] { "Anita", "Kiran", "Ravi" }, Query("SELECT s.FName FROM StudentReg s INNER JOIN StudFeeDetails f ON f.StudID=s.StudID ORDER BY s.FName").Rows.Cast<DataRow>().Select(r => (string)r[0]));
            }
            finally
            {
                frmStudentRegistrations.isreg = false;   // Batch Search set it for the form it opened
                // Disposes any payment or registration form still open, whether left by the Yes
                // answers or by a step that failed. The list is copied first because disposing
                // changes Application.OpenForms.
                foreach (Form f in Application.OpenForms.Cast<Form>().Where(f => f is frmPayment || f is frmStudentRegistrations).ToList())
                    f.Dispose();
                if (copied)
                    File.Delete(empty);
            }
            // Anita's Picture column holds the image bytes. Decoded again, the middle pixel must
            // still be clearly red; the loose bounds (R above 200, G below 60) allow for
            // re-encoding.
            DataRow student = Query("SELECT StudID, Picture FROM StudentReg WHERE FName='Anita'").Rows[0];
            using (Bitmap saved = new Bitmap(new MemoryStream((byte[])student["Picture"])))
                Assert.True(saved.GetPixel(15, 18).R > 200 && saved.GetPixel(15, 18).G < 60);
            // The identity card of the student, as the user asks for it, shows the photo file of the student.
            using (IdentityForm card = new IdentityForm())
            {
                card.Show();
                ComboBox students = (ComboBox)Field(card, "clsComboBox1");
                // The student is chosen by her ID as text.
                students.SelectedValue = student["StudID"].ToString();
                ((Button)Field(card, "btnview")).PerformClick();
                // Clicking view must open exactly one frmStdRecipt form.
                Form shown = Application.OpenForms.Cast<Form>().Single(f => f is VELLENO.Reports.ReportsForm.frmStdRecipt);
                // Within walks every nested control. The card must hold exactly one PictureBox,
                // and its Image is read before the form is disposed.
                Bitmap picture = (Bitmap)Within(shown).OfType<PictureBox>().Single().Image;
                shown.Dispose();
                Assert.True(picture.GetPixel(15, 18).R > 200 && picture.GetPixel(15, 18).G < 60);
            }
        }

        /// <summary>
        /// The user types a bank name holding an ampersand and brackets through the box's own key
        /// handling, and it must keep every character.
        /// </summary>
        [Fact]
        public void Fees_ABankNameIsTypedWithItsAmpersandAndBrackets()
        {
            using (frmPayment frm = new frmPayment())
            {
                frm.Show();
                Control bank = (Control)Field(frm, "txtBankName");
                bank.Focus();
                // Each character typed on a US keyboard: the key goes down, then the character it makes comes
                foreach (char c in "A&B Bank (Pune)")
                {
                    // Gives the key for each character as on a US layout. Letters map to their
                    // upper-case key codes, since Keys.A to Keys.Z equal 'A' to 'Z'. '&' is on 7,
                    // '(' on 9, and every other character, here only ')', falls to 0. Shift itself
                    // is not sent.
                    Keys key = char.IsLetter(c) ? (Keys)char.ToUpper(c) : c == ' ' ? Keys.Space : c == '&' ? Keys.D7 : c == '(' ? Keys.D9 : Keys.D0;
                    // 0x0100 and 0x0102 are the Windows key-down and character messages. They are
                    // passed straight to the box's WndProc through Call, key first and then its
                    // character, the pair a real keypress produces.
                    Message down = Message.Create(bank.Handle, 0x0100, (IntPtr)key, IntPtr.Zero);
                    Call(bank, "WndProc", down);
                    Message typed = Message.Create(bank.Handle, 0x0102, (IntPtr)c, IntPtr.Zero);
                    Call(bank, "WndProc", typed);
                }
                // The text must keep the ampersand and both brackets exactly as typed.
                Assert.Equal("A&B Bank (Pune)", bank.Text);
            }
        }
    }
}
