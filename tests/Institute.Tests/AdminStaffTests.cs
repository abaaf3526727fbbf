/*
 * xUnit tests that drive the program's Windows Forms the way a user would. Each test seeds rows
 * with Sync.SaveData, opens a form, reaches its controls by field name through Field and Set,
 * fires buttons and grid events with Click and Raise, then checks the collected Messages and the
 * rows read back with Query or Scalar. xUnit builds a new instance for every test, so the
 * constructor's admin sign-in, course 1 and subject 10 are in place each time, and every batch
 * seeded below points at subject 10. Forms that run a BackgroundWorker are polled with
 * Application.DoEvents until their wait box and worker finish. The two upgrade tests build a blank
 * .mdb from SQL scripts and copy the working CIMSDB.mdb into it with cCopyTable.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using VELLENO;
using VELLENO.Class;
using VELLENO.Forms;
using Xunit;

namespace Institute.Tests
{
    /// <summary>
    /// Pay salary, GSM settings, users and permissions, batches, the timetable, documents and the
    /// upgrade's blank database (users, courses, timetable and the other settings and reports), through the forms as the user fills them.
    /// </summary>
    public class AdminStaffTests : Institute
    {
        /// <summary>
        /// Runs before every test, because xUnit creates a fresh instance per test, so no test
        /// depends on another test's sign-in or seed rows.
        /// </summary>
        public AdminStaffTests()
        {
            Assert.True(SignIn("admin", "admin"));
            // In every SaveData call in these tests the final argument is one less than the number
            // of columns passed, so adding a column means raising it by one.
            Assert.Equal(1, Sync.SaveData("Course", new object[] { "CourseID", "Name", "Fees", "MonthlyFees", "IsCourseLevel" }, new object[] { 1, "Computer", 6000, 0, false }, 4));
            // Subject 10 belongs to course 1. Batches use it as nCourseID, TrainerCourseFeePay
            // uses it as SubID, and the batch form is expected to show it as the selected value
            // "10".
            Assert.Equal(1, Sync.SaveData("SubjectCourse", new object[] { "CourseID", "Name", "Fees", "Course", "MonthlyFees" }, new object[] { 10, "Tally", 6000, 1, 0 }, 4));
        }

        [Fact]
        public void Staff_ChoosingAStaffMemberPaidByBatchListsTheBatches()
        {
            // Only teaching staff with SalaryType "Other" are used in the pay salary tests, where
            // the per-batch rows come from the SalaryType table seeded below.
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "M_Name", "L_Name", "DOJ", "Teaching", "SalaryType" },
                new object[] { 1, "Meena", "", "Iyer", new DateTime(2020, 1, 6), true, "Other" }, 6));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID" }, new object[] { 3, "Morning", 10, 1 }, 3));
            // SalaryTypeID 2 is the value the grid is expected to show as "Hourly" for batch 3.
            Assert.Equal(1, Sync.SaveData("SalaryType", new object[] { "TrainerID", "SalaryTypeID", "BatchID" }, new object[] { 1, 2, 3 }, 2));
            // The administrator signs in with the rights as the program's start leaves them, and opens Pay Salary first.
            getSettings.bIsView_UP = getSettings.bIsAdd_UP = getSettings.bIsEdit_UP = getSettings.bIsDelete_UP = getSettings.bIsPrint_UP = false;
            // The closing check expects no permission message, so this second sign-in, made after
            // the five flags are cleared, must be what gives the administrator his rights back.
            Assert.True(SignIn("admin", "admin"));
            using (frmTrainerSalary frm = new frmTrainerSalary())
            {
                frm.Show();
                ((ComboBox)Field(frm, "ddlTrainerName")).SelectedIndex = 1;
                // Single fails unless the chosen staff member has exactly one batch row apart from
                // the grid's new-row placeholder.
                DataGridViewRow row = ((DataGridView)Field(frm, "dgvSalaryDetails")).Rows.Cast<DataGridViewRow>().Single(r => !r.IsNewRow);
                Assert.Equal(3, Convert.ToInt32(row.Cells["BatchID1"].Value));
                Assert.Equal("Morning", row.Cells["BatchName1"].Value);
                Assert.Equal("Hourly", row.Cells["SalaryType1"].Value);
            }
            // Only the permission refusal text is checked here, so other messages the form shows
            // don't fail the test.
            Assert.DoesNotContain(Messages, m => m.StartsWith("You do not have permission"));
        }

        [Fact]
        public void Staff_PaySalaryRefusesTheChoiceOfAStaffMemberToARoleWithoutAdd()
        {
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "DOJ", "Teaching" }, new object[] { 1, "Meena", "Iyer", new DateTime(2020, 1, 6), true }, 4));
            Assert.Equal(1, Sync.SaveData("Role_Master", new object[] { "Role_Id", "Role" }, new object[] { 2, "Clerk" }, 1));
            // Role 2 may view module 13 but not add to it. That pair is what makes choosing a
            // staff member on Pay Salary refuse, as the next test expects.
            Assert.Equal(1, Sync.SaveData("Role_Assign", new object[] { "Role_Assign_Id", "Role_Id", "Module_Id", "IsModule", "IsView", "IsAdd" }, new object[] { 1, 2, 13, true, true, false }, 5));
            // The stored password is the PasswordEncrypt form of "secret1", so the plain "secret1"
            // passed to SignIn has to match it after the same encryption.
            Assert.Equal(1, Sync.SaveData("Users", new object[] { "UserID", "UserName", "Password1", "admin", "Role_Id" }, new object[] { 2, "clerk1", new PasswordEncrypt().encrypt("secret1"), false, 2 }, 4));
            Assert.True(SignIn("clerk1", "secret1"));
            using (frmTrainerSalary frm = new frmTrainerSalary())
            {
                frm.Show();
                // Messages is cleared after Show, so anything the form shows while loading is left
                // out and only the staff choice's messages are compared.
                Messages.Clear();
                ((ComboBox)Field(frm, "ddlTrainerName")).SelectedIndex = 1;
            }
            // The comparison is against a one-element array, so the refusal must appear exactly
            // once, with its embedded line break.
            Assert.Equal(new[] { "You do not have permission to Add.\nPlease contact the administrator." }, Messages);
        }

        [Fact]
        public void Staff_AttendanceWithOneAbsentIsShownSoOnReopening()
        {
            // Both staff members are non-teaching and joined on the same date. The check on
            // reopening expects the grid rows in the order Meena, then Ravi.
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "DOJ", "Teaching" }, new object[] { 1, "Meena", "Iyer", new DateTime(2020, 1, 6), false }, 4));
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "DOJ", "Teaching" }, new object[] { 2, "Ravi", "Das", new DateTime(2020, 1, 6), false }, 4));
            using (frmTrainerAttendance frm = new frmTrainerAttendance())
            {
                frm.Show();
                // A click on column 0 of row 0 is meant to flip Meena from the default present to
                // absent. Ravi, left alone, stays present.
                Raise(Field(frm, "gdvTrainerAttendance"), "OnCellClick", new DataGridViewCellEventArgs(0, 0));
                Click(frm, "btnAttSave");
            }
            using (frmTrainerAttendance frm = new frmTrainerAttendance())
            {
                frm.Show();
                DataGridView grid = (DataGridView)Field(frm, "gdvTrainerAttendance");
                // The expected values are read back from the reopened form's grid, not from the
                // table, so this also checks that the form reloads a saved day instead of showing
                // defaults.
                Assert.Equal(new[] { false, true }, grid.Rows.Cast<DataGridViewRow>().Select(r => (bool)r.Cells["tPresent"].Value));
            }
        }

        [Fact]
        public void Staff_BatchHoursSavedForAStaffMemberAreShownOnAClickOnHisRow()
        {
            // Meena teaches and is instructor of batch 3, so her row's batch-wise grid is expected
            // to hold the Morning batch.
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "DOJ", "Teaching" }, new object[] { 1, "Meena", "Iyer", new DateTime(2020, 1, 6), true }, 4));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID" }, new object[] { 3, "Morning", 10, 1 }, 3));
            using (frmTrainerAttendance frm = new frmTrainerAttendance())
            {
                frm.Show();
                DataGridView hours = (DataGridView)Field(frm, "dgvBatchWiseDur");
                // Column 6 of her row is clicked to load the batch hours grid. Reopening later
                // clicks column 2, so a click on any cell of the row must load the hours.
                Raise(Field(frm, "gdvTrainerAttendance"), "OnCellClick", new DataGridViewCellEventArgs(6, 0));
                // The hours are typed as the string "2.5", the way a user enters them. Reopening
                // expects the number 2.5 back.
                hours.Rows[0].Cells[4].Value = "2.5";
                Click(frm, "btnSaveDur");
            }
            using (frmTrainerAttendance frm = new frmTrainerAttendance())
            {
                frm.Show();
                DataGridView hours = (DataGridView)Field(frm, "dgvBatchWiseDur");
                Raise(Field(frm, "gdvTrainerAttendance"), "OnCellClick", new DataGridViewCellEventArgs(2, 0));
                Assert.Equal("Morning", hours.Rows[0].Cells[2].Value);
                Assert.Equal(2.5, Convert.ToDouble(hours.Rows[0].Cells[4].Value));
            }
        }

        [Fact]
        public void Announcements_GsmSettingsAreSavedWithTheShownPortAndThenTheTypedOne()
        {
            using (frmSettings frm = new frmSettings())
            {
                frm.Show();
                ((TabControl)Field(frm, "t")).SelectedIndex = 1;
                ((RadioButton)Field(frm, "rdbGsm")).Checked = true;
                // The port box must show "1" before anything is typed. The first OK saves that
                // shown value.
                Assert.Equal("1", ((ComboBox)Field(frm, "cboComPort")).Text);
                Click(frm, "btnOk");
                ((TabControl)Field(frm, "t")).SelectedIndex = 0;
                ((TabControl)Field(frm, "t")).SelectedIndex = 1;
                ((ComboBox)Field(frm, "cboComPort")).Text = "3";
                // The second OK comes after switching tabs away and back and typing "3". The
                // stored port must then be 3, not the 1 saved first.
                Click(frm, "btnOk");
            }
            Assert.Contains("GSM settings saved successfully.", Messages);
            DataRow config = Query("SELECT SmsMode, ComPort, BaudRate FROM Configuration").Rows[0];
            Assert.Equal("GSM", config["SmsMode"]);
            // Only the first Configuration row is read. It must carry GSM and port 3 after both
            // saves.
            Assert.Equal(3, Convert.ToInt32(config["ComPort"]));
        }

        [Fact]
        public void Users_AUserIsSavedAndARoleIsGivenItsPermissions()
        {
            using (UserManagement frm = new UserManagement())
            {
                frm.Show();
                ((ComboBox)Field(frm, "cboRole")).SelectedIndex = 1;
                Set(frm, "txtusername", "clerk1");
                Set(frm, "txtpassword", "secret1");
                Set(frm, "txtconfirmpass", "secret1");
                // The user is saved with the role chosen at index 1 of the role box and matching
                // password and confirmation.
                Click(frm, "btnSave");
                Assert.Contains("User Saved Successfully.", Messages);
                // The new user must appear at once in the form's user grid, in column 1, without
                // reopening the form.
                Assert.Contains(((DataGridView)Field(frm, "dgvUser")).Rows.Cast<DataGridViewRow>(), r => "clerk1".Equals(r.Cells[1].Value));

                ((TabControl)Field(frm, "tabControlUser")).SelectedIndex = 1;
                Set(frm, "txtRoleRM", "Clerk");
                Click(frm, "btnSaveRM");
                ComboBox roles = (ComboBox)Field(frm, "cboRoleAP");
                // FindStringExact looks for the role just saved. If it were not in the list it
                // would return -1 and leave nothing selected.
                roles.SelectedIndex = roles.FindStringExact("Clerk");
                ((CheckBox)Field(frm, "chkModuleAll")).Checked = true;
                Click(frm, "btnSaveAP");
            }
            Assert.Contains("Permissions saved successfully.", Messages);
            int role = Convert.ToInt32(Scalar("SELECT Role_Id FROM Role_Master WHERE Role='Clerk'"));
            DataTable rights = Query("SELECT IsModule, IsView, IsAdd, IsEdit, IsDelete, IsPrint FROM Role_Assign WHERE Role_Id=?", role);
            // One Role_Assign row is expected for each module in Module_Master, so ticking all
            // modules must write every module, not only those already assigned.
            Assert.Equal(Query("SELECT Module_Id FROM Module_Master").Rows.Count, rights.Rows.Count);
            // Every one of the six flags on every row must read true, since the all-modules tick
            // is expected to grant every right.
            Assert.All(rights.Rows.Cast<DataRow>(), r => Assert.All(r.ItemArray, v => Assert.True(Convert.ToBoolean(v))));
        }

        [Fact]
        public void Courses_ABatchIsSavedWithTheDaysTickedAndTimesTyped()
        {
            using (frmBatch frm = new frmBatch())
            {
                frm.Show();
                Set(frm, "txtBatchName", "Evening");
                ((ComboBox)Field(frm, "cmbSubject")).SelectedIndex = 1;
                DataGridView days = (DataGridView)Field(frm, "grdDays");
                DataGridViewRow wednesday = days.Rows[2];
                // Wednesday is grid row 2. Its tick box and start time are editable, while cell 1
                // is read-only.
                Assert.False(wednesday.Cells[0].ReadOnly);
                Assert.False(wednesday.Cells[2].ReadOnly);
                Assert.True(wednesday.Cells[1].ReadOnly);
                wednesday.Cells[0].Value = true;
                wednesday.Cells[2].Value = "17:00";
                wednesday.Cells[3].Value = "18:30";
                Click(frm, "btnSave");
            }
            Assert.Contains("Batch saved successfully.", Messages);
            DataRow day = Query("SELECT bd.nDay, bd.startTime, bd.endTime FROM BatchDays bd INNER JOIN Batch b ON b.nBatchID=bd.dBatchID WHERE b.BatchName='Evening'").Rows.Cast<DataRow>().Single();
            // Grid row 2 is stored as nDay 3, so nDay counts from 1 for the first grid row. The
            // timetable tests below show nDay 1 under Mon and nDay 2 under Tue.
            Assert.Equal(3, Convert.ToInt32(day["nDay"]));
            // Times are compared as HH:mm text because only the time of day matters. The seeded
            // rows put them on 30 Dec 1899, the zero date of OLE Automation dates.
            Assert.Equal("17:00-18:30", Convert.ToDateTime(day["startTime"]).ToString("HH:mm") + "-" + Convert.ToDateTime(day["endTime"]).ToString("HH:mm"));
        }

        [Fact]
        public void Courses_ABatchOpenedFromBatchSearchShowsItsSubjectInstructorAndDaysAndAnUpdateKeepsThem()
        {
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "Teaching" }, new object[] { 1, "Meena", "Iyer", true }, 3));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID", "RoomNo" }, new object[] { 3, "Morning", 10, 1, "R1" }, 4));
            // Days 1 and 3 get 09:00–10:30, so the grid is expected to tick its first and third
            // rows.
            foreach (int day in new[] { 1, 3 })
                Assert.Equal(1, Sync.SaveData("BatchDays", new object[] { "dBatchID", "nDay", "startTime", "endTime" },
                    new object[] { 3, day, new DateTime(1899, 12, 30, 9, 0, 0), new DateTime(1899, 12, 30, 10, 30, 0) }, 3));
            // A text snapshot of every Batch row and every BatchDays row ordered by nDay.
            // Comparing it before and after Save shows the update left every stored value, RoomNo
            // and times included, unchanged.
            Func<string> rows = () => string.Join(";", Query("SELECT * FROM Batch").Rows.Cast<DataRow>().Concat(Query("SELECT * FROM BatchDays ORDER BY nDay").Rows.Cast<DataRow>())
                .Select(r => string.Join(",", r.ItemArray)));
            string saved = rows();
            using (frmBatchsearch search = new frmBatchsearch())
            {
                search.Show();
                Raise(Field(search, "grdbatch"), "OnCellDoubleClick", new DataGridViewCellEventArgs(1, 0));
                // Double-clicking the search grid opens frmBatch as a separate form. It is found
                // among the open forms, and Single fails if it was not opened exactly once.
                using (frmBatch frm = OpenForms().OfType<frmBatch>().Single())
                {
                    // The expected value is the string "10", so an integer SelectedValue would not
                    // match even though it shows the same subject.
                    Assert.Equal("10", ((ComboBox)Field(frm, "cmbSubject")).SelectedValue);
                    Assert.Equal("1", ((ComboBox)Field(frm, "cmbInstructor")).SelectedValue);
                    DataGridView days = (DataGridView)Field(frm, "grdDays");
                    // EditedFormattedValue gives the tick as the grid shows it, including a value
                    // not yet committed to the cell.
                    Assert.Equal(new[] { true, false, true, false, false, false, false }, days.Rows.Cast<DataGridViewRow>().Select(r => Convert.ToBoolean(r.Cells[0].EditedFormattedValue)));
                    Click(frm, "btnSave");
                }
            }
            Assert.Contains("Batch updated successfully.", Messages);
            // "Batch updated successfully." together with an unchanged snapshot means an update
            // with nothing changed must rewrite the same batch and days, not add or drop any.
            Assert.Equal(saved, rows());
        }

        [Fact]
        public void Timetable_TheTimetableShowsAndItsWaitBoxCloses()
        {
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "Teaching" }, new object[] { 1, "Meena", "Iyer", true }, 3));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID" }, new object[] { 3, "Morning", 10, 1 }, 3));
            Assert.Equal(1, Sync.SaveData("BatchDays", new object[] { "dBatchID", "nDay", "startTime", "endTime" },
                new object[] { 3, 1, new DateTime(1899, 12, 30, 9, 0, 0), new DateTime(1899, 12, 30, 10, 0, 0) }, 3));
            using (TimeTable frm = new TimeTable())
            {
                frm.Show();
                ((RadioButton)Field(frm, "rdbBatchTimeTable")).Checked = true;
                // Go starts the form's BackgroundWorker, so the timetable is not ready when Click
                // returns.
                Click(frm, "btnGo");
                Stopwatch wait = Stopwatch.StartNew();
                // Waits up to 30 seconds while the wait flag is set, a processing form is open or
                // the worker is busy. DoEvents pumps the message queue so the worker's completion,
                // raised on this thread, and the forms it opens can run.
                while ((GlobalClass.showProcess || OpenForms().Any(f => f is processing) || ((System.ComponentModel.BackgroundWorker)Field(frm, "worker")).IsBusy) && wait.ElapsedMilliseconds < 30000)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(50);
                }
                Assert.False(GlobalClass.showProcess);
                Assert.DoesNotContain(OpenForms(), f => f is processing);
                // The report form the timetable opens is closed here. Single also requires exactly
                // one to be open.
                OpenForms().Single(f => f is VELLENO.Reports.ReportsForm.frmStdRecipt).Close();
            }
        }

        /// <summary>The open forms, read again while a worker opens one meanwhile.</summary>
        static Form[] OpenForms()
        {
            // Copying Application.OpenForms can throw InvalidOperationException if a form opens or
            // closes during the copy. The loop retries until one copy completes.
            while (true)
                try { return Application.OpenForms.Cast<Form>().ToArray(); }
                catch (InvalidOperationException) { }
        }

        /// <summary>
        /// The blank database the upgrade copies holds every table an older CIMSDB.mdb brings, empty
        /// but for those frmUpgrade lets stand, so the upgrade goes ahead; an older database's
        /// rows copy into it.
        /// </summary>
        [Fact]
        public void Backup_TheBlankMigrationDatabaseTakesAnOlderDatabase()
        {
            // The SQL scripts are looked up next to the test assembly. CodeBase is a file URI, so
            // it is turned into a local path first.
            string scripts = Path.GetDirectoryName(new Uri(typeof(Institute).Assembly.CodeBase).LocalPath);
            string blank = Path.Combine(Folder, "CIMSDB_Temp.mdb");
            // Jet.Program.Main must return 0 after being given the target CIMSDB_Temp.mdb and the
            // two scripts. The connection to that file below depends on it.
            Assert.Equal(0, Jet.Program.Main(new[] { blank, Path.Combine(scripts, "CIMSDB.sql"), Path.Combine(scripts, "CIMSDB_Blank_Migration.sql") }));
            // The registration number is stored as "12". After the copy it is expected to come
            // back padded to seven digits.
            Assert.Equal(1, Sync.SaveData("StudentReg", new object[] { "StudID", "FName", "LName", "Reg", "StudStatus", "RegistrationNumber" }, new object[] { 1, "Ravi", "Kumar", 1, 1, "12" }, 5));
            // The StudentReg row saved through Sync must be found in this file, since copying from
            // it is expected to yield one row.
            string older = Path.Combine(Folder, "CIMSDB.mdb");
            using (OleDbConnection source = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + older))
            using (OleDbConnection destination = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + blank))
            {
                source.Open();
                // The "TABLE" restriction on TABLE_TYPE lists user tables only, leaving out system
                // tables and views. Column 2 of the schema row is TABLE_NAME.
                string[] tables = source.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, null, "TABLE" }).Rows.Cast<DataRow>().Select(r => r[2].ToString()).ToArray();
                source.Close();
                // The only tables allowed to hold rows in the blank database.
                string[] standing = { "Module_Master", "Role_Master", "FollowupStatus", "ExpenseTypes" };
                foreach (string table in tables)
                {
                    DataSet ds = cCopyTable.getInfo(destination, "SELECT * FROM " + table, "TempTable");
                    Assert.True(ds.Tables.Count == 1, table + " is missing from the blank database");
                    // Every table of the older database must exist in the blank one and be empty,
                    // unless it is one of the four tables allowed rows.
                    Assert.True(ds.Tables[0].Rows.Count == 0 || standing.Contains(table), table + " is not empty in the blank database");
                }
                Assert.Equal(1, cCopyTable.CopyTable(source, destination, "SELECT * FROM StudentReg", "StudentReg"));
                Assert.Equal(1, cCopyTable.CopyTable(source, destination, "SELECT * FROM Users", "Users"));
                Assert.True(cCopyTable.update_RegNoFormat(destination));
                // Worked example: "12" becomes "0000012", zero-padded to seven characters by
                // update_RegNoFormat.
                Assert.Equal("0000012", cCopyTable.getInfo(destination, "SELECT RegistrationNumber FROM StudentReg", "T").Tables[0].Rows[0][0]);
            }
        }

        /// <summary>
        /// An upgrade into a blank database that holds the expense type Rent already (one of the tables frmUpgrade lets
        /// stand) gives the older database's other types new numbers, and each expense keeps its type.
        /// </summary>
        [Fact]
        public void Backup_AnUpgradeKeepsEachExpenseWithItsType()
        {
            string scripts = Path.GetDirectoryName(new Uri(typeof(Institute).Assembly.CodeBase).LocalPath);
            string blank = Path.Combine(Folder, "CIMSDB_Temp.mdb");
            Assert.Equal(0, Jet.Program.Main(new[] { blank, Path.Combine(scripts, "CIMSDB.sql"), Path.Combine(scripts, "CIMSDB_Blank_Migration.sql") }));
            // In the older database Salary is ID 1 and Rent is ID 2. The blank database gets Rent
            // as ID 1 below, so the two numberings clash.
            Assert.Equal(1, Sync.SaveData("ExpenseTypes", new object[] { "ID", "Type" }, new object[] { 1, "Salary" }, 1));
            Assert.Equal(1, Sync.SaveData("ExpenseTypes", new object[] { "ID", "Type" }, new object[] { 2, "Rent" }, 1));
            // The 700 expense is Salary (type 1) and the 300 expense is Rent (type 2).
            Assert.Equal(1, Sync.SaveData("Expenses", new object[] { "ExpenseTypeID", "Amount", "ExpenseDate" }, new object[] { 1, 700, DateTime.Now.Date }, 2));
            Assert.Equal(1, Sync.SaveData("Expenses", new object[] { "ExpenseTypeID", "Amount", "ExpenseDate" }, new object[] { 2, 300, DateTime.Now.Date }, 2));
            string older = Path.Combine(Folder, "CIMSDB.mdb");
            using (OleDbConnection source = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + older))
            using (OleDbConnection destination = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + blank))
            {
                destination.Open();
                // Rent is put into the blank database under ID 1 before any copy, as a type
                // already present there.
                using (OleDbCommand rent = new OleDbCommand("INSERT INTO ExpenseTypes (ID, Type) VALUES (1, 'Rent')", destination))
                    Assert.Equal(1, rent.ExecuteNonQuery());
                destination.Close();
                // Expenses are copied first, still carrying the older type numbers 1 and 2.
                Assert.Equal(2, cCopyTable.CopyTable(source, destination, "SELECT * FROM Expenses", "Expenses"));
                // Only one type is expected to be added: Salary, under a new number, because Rent
                // already exists. Expenses already copied must then follow their type, not the
                // number.
                Assert.Equal(1, cCopyTable.CopyTableModify(source, destination, "SELECT * FROM ExpenseTypes", "ExpenseTypes"));
                DataTable expenses = cCopyTable.getInfo(destination, "SELECT t.Type, e.Amount FROM Expenses e INNER JOIN ExpenseTypes t ON e.ExpenseTypeID=t.ID ORDER BY e.Amount", "T").Tables[0];
                // Without renumbering, the 700 expense would keep type 1 and join to Rent. The
                // expected pairs show each amount keeping its own type name.
                Assert.Equal(new[] { "Rent 300", "Salary 700" }, expenses.Rows.Cast<DataRow>().Select(r => r[0] + " " + Convert.ToInt32(r[1])).ToArray());
            }
        }

        [Fact]
        public void Timetable_TheRoomTimetableShowsABatchOfItsLastHalfHour()
        {
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "Teaching" }, new object[] { 1, "Meena", "Iyer", true }, 3));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID", "RoomNo" }, new object[] { 3, "Early", 10, 1, "R1" }, 4));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID", "RoomNo" }, new object[] { 4, "Late", 10, 1, "R1" }, 4));
            // Early runs 16:00–16:30 on day 1 and Late runs 16:30–17:00 on day 2, both in room R1.
            // The chart must therefore reach 17:00 to hold Late.
            Assert.Equal(1, Sync.SaveData("BatchDays", new object[] { "dBatchID", "nDay", "startTime", "endTime" },
                new object[] { 3, 1, new DateTime(1899, 12, 30, 16, 0, 0), new DateTime(1899, 12, 30, 16, 30, 0) }, 3));
            Assert.Equal(1, Sync.SaveData("BatchDays", new object[] { "dBatchID", "nDay", "startTime", "endTime" },
                new object[] { 4, 2, new DateTime(1899, 12, 30, 16, 30, 0), new DateTime(1899, 12, 30, 17, 0, 0) }, 3));
            using (RoomNoWiseTimeTableReport frm = new RoomNoWiseTimeTableReport())
            {
                frm.Show();
                ((ComboBox)Field(frm, "ddlRoomNo")).SelectedIndex = 1;
                Click(frm, "btnGo");
                Stopwatch wait = Stopwatch.StartNew();
                // Same wait as for the batch timetable, here on the room report's worker.
                while ((GlobalClass.showProcess || OpenForms().Any(f => f is processing) || ((System.ComponentModel.BackgroundWorker)Field(frm, "worker")).IsBusy) && wait.ElapsedMilliseconds < 30000)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(50);
                }
                ObjectClass obj = (ObjectClass)Field(frm, "obj");
                // The chart table is read from the report viewer on the form held in obj. That
                // form is disposed next, since the test never shows it.
                DataTable chart = Shown((Control)Field(obj.studReceipt, "crystalReportViewer1"), "BatchTimeTableChart");
                obj.studReceipt.Dispose();
                // Half-hour rows formatted "hh:mm tt": 16:00–16:30 and 16:30–17:00. The second row
                // exists only if the chart runs up to the last batch's end.
                Assert.Equal(new[] { "04:00 PM-04:30 PM", "04:30 PM-05:00 PM" }, chart.Rows.Cast<DataRow>().Select(r => (string)r["Time"]));
                // Late is nDay 2 and is expected under the Tue column of the 16:30 row.
                Assert.Contains("Late", chart.Rows[1]["Tue"].ToString());
            }
        }

        [Fact]
        public void Staff_CourseWiseSalaryIsCalculatedAgainWithTheSamePayment()
        {
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "Teaching" }, new object[] { 1, "Meena", "Iyer", true }, 3));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID" }, new object[] { 3, "Morning", 10, 1 }, 3));
            Assert.Equal(1, Sync.SaveData("TrainerCourseFeePay", new object[] { "SubFeeID", "SubID", "TrainerID", "Amount", "BatchID" }, new object[] { 1, 10, 1, 5000, 3 }, 4));
            // The trainer, batch, name and date are set in the initializer, before Show, so they
            // are in place when Show raises the form's Load.
            using (TrainerCourseWiseSalary frm = new TrainerCourseWiseSalary { trainerID = 1, batchID = 3, strBatchName = "Morning", PaymentDate = DateTime.Now.Date })
            {
                frm.Show();
                DataGridViewRow row = ((DataGridView)Field(frm, "dgvPaymentEntry")).Rows[0];
                row.Cells[6].Value = 3000;
                Click(frm, "btnCalculate");
                // Calculate is pressed twice with the same 3000. The second run must neither show
                // a message nor change the figures.
                Click(frm, "btnCalculate");
                Assert.Empty(Messages);
                Assert.Equal(3000, Convert.ToInt32(row.Cells[4].Value));
                // Worked numbers: the saved course fee is 5000 and 3000 is paid, so cell 4 holds
                // 3000 and cell 5 the 2000 left.
                Assert.Equal(2000, Convert.ToInt32(row.Cells[5].Value));
            }
        }

        /// <summary>Batch Search's timetable runs to the latest batch's end: a batch in its last half hour has its row.</summary>
        [Fact]
        public void Timetable_BatchSearchsTimetableHoldsTheLastHalfHour()
        {
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "Teaching" }, new object[] { 1, "Meena", "Iyer", true }, 3));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID" }, new object[] { 3, "Morning", 10, 1 }, 3));
            Assert.Equal(1, Sync.SaveData("BatchDays", new object[] { "dBatchID", "nDay", "startTime", "endTime" },
                new object[] { 3, 1, new DateTime(1899, 12, 30, 9, 30, 0), new DateTime(1899, 12, 30, 10, 0, 0) }, 3));
            using (frmBatchsearch search = new frmBatchsearch())
            {
                search.Show();
                Click(search, "btnShowBtchTimeTbl");
                Stopwatch wait = Stopwatch.StartNew();
                while ((GlobalClass.showProcess || OpenForms().Any(f => f is processing) || ((System.ComponentModel.BackgroundWorker)Field(search, "worker")).IsBusy) && wait.ElapsedMilliseconds < 30000)
                {
                    Application.DoEvents();
                    System.Threading.Thread.Sleep(50);
                }
                DataTable chart = ((DataSet)Field(search, "repds")).Tables["BatchTimeTableChart"];
                // The chart is read from the form's report DataSet. Its rows start at 09:00 AM
                // even though the only batch starts at 09:30, and must include the 09:30–10:00
                // slot where the batch falls.
                Assert.Equal(new[] { "09:00 AM-09:30 AM", "09:30 AM-10:00 AM" }, chart.Rows.Cast<DataRow>().Select(r => r["Time"].ToString()));
                Assert.Contains("Morning", chart.Rows[1]["Mon"].ToString());
                OpenForms().Single(f => f is VELLENO.Reports.ReportsForm.frmStdRecipt).Close();
            }
        }

        /// <summary>A month of fractional hours at an hourly rate with a fraction is worked out and saved as it is.</summary>
        [Fact]
        public void Staff_AnHourlySalaryOfFractionalHoursAtAFractionalRateIsSaved()
        {
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "Teaching" }, new object[] { 1, "Meena", "Iyer", true }, 3));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID" }, new object[] { 3, "Morning", 10, 1 }, 3));
            // A fractional hourly rate of 95.5, stored as a decimal.
            Assert.Equal(1, Sync.SaveData("HourlyPayment", new object[] { "HourlyID", "TrainerID", "HourlyAmt", "BatchID" }, new object[] { 1, 1, 95.5m, 3 }, 3));
            // Two days in March 2024 with 6.25 hours each, in the month and year the form is given
            // below.
            foreach (int day in new[] { 4, 5 })
                Assert.Equal(1, Sync.SaveData("TrainerAttendanceDuration", new object[] { "TrainerID", "BatchID", "AttendanceDate", "Duration" },
                    new object[] { 1, 3, new DateTime(2024, 3, day), 6.25 }, 3));
            using (TrainerHourlySalary frm = new TrainerHourlySalary { trainerID = 1, batchID = 3, monthNo = 3, yearNo = 2024 })
            {
                frm.Show();
                Click(frm, "btnSave");
            }
            DataRow saved = Query("SELECT TotalDuration, HourlyPayment, NetSalary FROM PaymentTypeWise_Hourly").Rows.Cast<DataRow>().Single();
            // Worked number: 6.25 + 6.25 = 12.5 hours for March.
            Assert.Equal(12.5, Convert.ToDouble(saved["TotalDuration"]));
            Assert.Equal(95.5, Convert.ToDouble(saved["HourlyPayment"]));
            // Convert.ToInt32 rounds to the nearest whole number, so the check accepts a stored
            // 1193.75 as well as 1194.
            Assert.Equal(1194, Convert.ToInt32(saved["NetSalary"]));   // 12.5 hours at 95.5 is 1193.75
        }

        /// <summary>A day's staff attendance saved again after another staff member has joined (so he has no row of that day) is saved with him absent.</summary>
        [Fact]
        public void Staff_AttendanceSavedAgainWithAStaffMemberWhoHadNoRowOfTheDayIsSaved()
        {
            // The first save, with only Meena on staff, stores her attendance for the day.
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "DOJ", "Teaching" }, new object[] { 1, "Meena", "Iyer", new DateTime(2020, 1, 6), false }, 4));
            using (frmTrainerAttendance frm = new frmTrainerAttendance())
            {
                frm.Show();
                Click(frm, "btnAttSave");
            }
            // Ravi joins after the day's attendance was saved, so he has no row for that day when
            // the form is opened again.
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "L_Name", "DOJ", "Teaching" }, new object[] { 2, "Ravi", "Das", new DateTime(2020, 1, 6), false }, 4));
            Messages.Clear();
            using (frmTrainerAttendance frm = new frmTrainerAttendance())
            {
                frm.Show();
                Click(frm, "btnAttSave");
            }
            Assert.Contains("Staff attendance saved successfully.", Messages);
            // Exactly two rows are expected: Meena's first row is kept without a duplicate, still
            // present, and Ravi's new row is stored as absent.
            Assert.Equal(new[] { "1 True", "2 False" }, Query("SELECT TrainerID, Present FROM TrainerAttendanceTransaction ORDER BY TrainerID").Rows.Cast<DataRow>()
                .Select(r => r[0] + " " + Convert.ToBoolean(r[1])).ToArray());
        }

        /// <summary>A month's salary saved for a staff member paid by the hour links only that month's hours: an earlier
        /// month's, already paid, stay with their payment; Cancel without a calculation deletes no stored hours.</summary>
        [Fact]
        public void Staff_PaySalaryLinksOnlyTheMonthsOwnHoursAndCancelKeepsThePaidOnes()
        {
            Assert.Equal(1, Sync.SaveData("TrainerDetails", new object[] { "TrainerID", "F_Name", "M_Name", "L_Name", "DOJ", "Teaching", "SalaryType" },
                new object[] { 1, "Meena", "", "Iyer", new DateTime(2020, 1, 6), true, "Other" }, 6));
            Assert.Equal(1, Sync.SaveData("Batch", new object[] { "nBatchID", "BatchName", "nCourseID", "nInstructorID" }, new object[] { 3, "Morning", 10, 1 }, 3));
            Assert.Equal(1, Sync.SaveData("SalaryType", new object[] { "TrainerID", "SalaryTypeID", "BatchID" }, new object[] { 1, 2, 3 }, 2));
            // Column list shared by both PaymentTypeWise_Hourly rows below.
            object[] hourly = { "ID", "TrainerID", "PayBatchWiseID", "Months", "Years", "TotalDuration", "HourlyPayment", "NetSalary" };
            // Worked numbers: 10 hours at 100 gives 1000 for January 2024, matching the
            // PaymentBatchWise and StaffPaymentTable amounts of payment 1.
            Assert.Equal(1, Sync.SaveData("PaymentTypeWise_Hourly", hourly, new object[] { 1, 1, 1, 1, 2024, 10, 100, 1000 }, 7));   // paid with payment 1
            Assert.Equal(1, Sync.SaveData("PaymentBatchWise", new object[] { "ID", "PayID", "TrainerID", "BatchID", "PaymentType", "Amount", "Months", "Years" },
                new object[] { 1, 1, 1, 3, 2, 1000, 1, 2024 }, 7));
            Assert.Equal(1, Sync.SaveData("StaffPaymentTable", new object[] { "PayID", "TrainerID", "PaymentDate", "TotalAmount", "TDS", "NetPayment", "Cheque" },
                new object[] { 1, 1, new DateTime(2024, 2, 1), 1000, 0, 1000, false }, 6));
            // The flag is static, so it keeps whatever an earlier test or form left in it. It is
            // set to false before this form opens.
            frmTrainerSalary.deleteTypeWiseSalary = false;
            using (frmTrainerSalary frm = new frmTrainerSalary())
            {
                frm.Show();
                ((ComboBox)Field(frm, "ddlTrainerName")).SelectedIndex = 1;
                Click(frm, "btnCancel");
            }
            // After Cancel with no calculation, the January row already paid under payment 1 must
            // still be there.
            Assert.Equal(1, Convert.ToInt32(Query("SELECT COUNT(*) FROM PaymentTypeWise_Hourly").Rows[0][0]));
            // This month's hours, calculated and not yet linked, then the salary saved.
            Assert.Equal(1, Sync.SaveData("PaymentTypeWise_Hourly", hourly, new object[] { 2, 1, 0, 2, 2024, 5, 100, 500 }, 7));
            using (frmTrainerSalary frm = new frmTrainerSalary())
            {
                frm.Show();
                ((ComboBox)Field(frm, "ddlTrainerName")).SelectedIndex = 1;
                ((DataGridView)Field(frm, "dgvSalaryDetails")).Rows[0].Cells["NetFees1"].Value = 500;
                Click(frm, "btnCalculate");
                Click(frm, "btnSave");
            }
            Assert.Contains("Payment Saved successfully.", Messages);
            // The inner join leaves out any hourly row whose PayBatchWiseID matches no
            // PaymentBatchWise row, so both rows appear only if both are linked.
            DataTable linked = Query("SELECT h.ID, h.PayBatchWiseID, b.PayID FROM PaymentTypeWise_Hourly AS h INNER JOIN PaymentBatchWise AS b ON h.PayBatchWiseID = b.ID ORDER BY h.ID");
            // January must stay with payment 1 and February must be linked to the new payment,
            // numbered 2.
            Assert.Equal(new[] { 1, 2 }, linked.Rows.Cast<DataRow>().Select(r => Convert.ToInt32(r["PayID"])));
        }
    }
}
