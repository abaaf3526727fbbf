/*
 * Hosts the program's forms inside one MDI window and runs start-up. Once the window is shown, it
 * connects to the Access database, loads the Configuration row and opens the login dialog. After a
 * successful login it builds the menu and the navigation pane and shows the day's reminders. The
 * menu bar and the navigation pane are both built from one table of entries, each holding a group,
 * a caption and a delegate that creates the form. Every menu item and sub button ends in OpenForm,
 * which either creates the form, brings forward an open form of the same type, or shows a fixed
 * dialog modally. A failed connection or a refused login sets the static close flag, so the window
 * shuts without asking the exit question.
 */
using System;
using System.Data;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.Forms;
using VELLENO.UserComponents;

namespace VELLENO
{
    /// <summary>
    /// The main window: an MDI container with the menu and the navigation pane (Mycontrol) that
    /// open every top form of the program. On load it connects to CIMSDB.mdb (or, for a LAN
    /// client, to the folder that configure.txt names), reads the Configuration row, signs the
    /// user in and shows the reminders that the settings and the user's role switch on.
    /// </summary>
    public partial class frmMainMDI : Form
    {
        /// <summary>Set before a forced exit, so that closing asks nothing.</summary>
        public static bool boolForceToClose = false;

        /// <summary>
        /// Creates a new form that is not yet shown; OpenForm calls it before it decides whether
        /// the form is shown or disposed.
        /// </summary>
        private delegate Form FormMaker();

        /// <summary>
        /// One row of the entries table: the group caption, the item caption and the maker of its
        /// form.
        /// </summary>
        private struct MenuEntry
        {
            public string Group;
            public string Text;
            public FormMaker Make;
            public MenuEntry(string group, string text, FormMaker make)
            {
                Group = group;
                Text = text;
                Make = make;
            }
        }

        /// <summary>The top forms, by the group of the menu and of the navigation pane.</summary>
        private readonly MenuEntry[] entries =
        {
            new MenuEntry("Enquiry", "Student Enquiry", delegate { return new studentEnquiry(); }),
            new MenuEntry("Enquiry", "Interested Students", delegate { return new InterestedStudentsFollowup(); }),
            new MenuEntry("Enquiry", "Subjectwise Followup", delegate { return new SubjectwiseEnquiryFollowup(); }),
            new MenuEntry("Enquiry", "Callerwise Followup", delegate { return new CallerwiseFollowup(); }),
            new MenuEntry("Enquiry", "Call Summary", delegate { return new CallSummaryOfDay(); }),
            new MenuEntry("Student", "Registration", delegate { frmStudentRegistrations.isreg = false; return new frmStudentRegistrations(); }),
            new MenuEntry("Student", "Batch Search", delegate { return new frmBatchsearch(); }),
            new MenuEntry("Student", "Identity Card", delegate { return new IdentityForm(); }),
            new MenuEntry("Fees", "Fee/Payment", delegate { return new frmPayment(); }),
            new MenuEntry("Fees", "Distribute Fees", delegate { return new DistributeFees(); }),
            new MenuEntry("Fees", "Payment Reports", delegate { return new BatchReports(); }),
            new MenuEntry("Course", "Course Search", delegate { return new frmCourseSearch(); }),
            new MenuEntry("Course", "New Course", delegate { return new frmNewCourse(); }),
            new MenuEntry("Course", "Batch", delegate { return new frmBatch(); }),
            new MenuEntry("Course", "Time Table", delegate { return new TimeTable(); }),
            new MenuEntry("Attendance", "Staff Attendance", delegate { return new frmTrainerAttendance(); }),
            new MenuEntry("Attendance", "Attendance Reports", delegate { return new AttendanceReports(); }),
            new MenuEntry("Staff", "Staff Registration", delegate { return new frmTrainerRegister(); }),
            new MenuEntry("Staff", "Set Salary", delegate { return new frmSetTrainerSalary(); }),
            new MenuEntry("Staff", "Salary Search", delegate { return new frmSalarySearch(); }),
            new MenuEntry("Staff", "Pay Salary", delegate { return new frmTrainerSalary(); }),
            new MenuEntry("Staff", "Salary Slip", delegate { return new StaffMonthlySalarySlip(); }),
            new MenuEntry("Test", "Create Test", delegate { return new CreateTest(); }),
            new MenuEntry("Test", "Test Reports", delegate { return new TestReport(); }),
            new MenuEntry("Expenses", "Expenses", delegate { return new frmExpenses(); }),
            new MenuEntry("Expenses", "Expense Summary", delegate { return new MonthWiseExpenseSummary(); }),
            new MenuEntry("Expenses", "Issue Reports", delegate { return new IssueReports(); }),
            new MenuEntry("Messages", "Announcement", delegate { return new frmAnnouncement(); }),
            new MenuEntry("Messages", "SMS Log", delegate { return new frmrptSMSLog(); }),
            new MenuEntry("Messages", "Birthdays", delegate { return new birthdayPopUp(new DataSet()); }),
            new MenuEntry("Messages", "Due Payments", delegate { return new PaymentReminder(new DataSet()); }),
            new MenuEntry("Messages", "Followup Reminder", delegate { return new Follow_Up(new DataSet()); }),
            new MenuEntry("Admin", "Documents Report", delegate { return new frmrptDocuments(); }),
            new MenuEntry("Admin", "Settings", delegate { return new frmSettings(); }),
            new MenuEntry("Admin", "User Management", delegate { return new UserManagement(); }),
            new MenuEntry("Admin", "Backup", delegate { return new Backup(); }),
            new MenuEntry("Admin", "Upgrade Data", delegate { return new frmUpgrade(); }),
        };

        /// <summary>
        /// The distinct group names in the order they first appear, filled by BuildNavigation; they
        /// become the captions of the main buttons.
        /// </summary>
        private string[] groups;
        /// <summary>
        /// The group whose forms the sub buttons list. SubButton_Click matches a clicked caption
        /// only against entries of this group, so equal captions in two groups cannot open the
        /// wrong form.
        /// </summary>
        private string currentGroup = "";
        private MenuStrip menuStrip1;
        private Panel pnlNavigation;
        private Mycontrol navigationPane;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel lblUser;
        private System.ComponentModel.IContainer components = null;

        public frmMainMDI()
        {
            // InitializeComponent only builds and wires the controls; connecting and signing in
            // wait for the Shown event.
            InitializeComponent();
        }

        /// <summary>Runs once the window is on screen, so that the login box stands over it.</summary>
        private void frmMainMDI_Shown(object sender, EventArgs e)
        {
            ControlClass cont = new ControlClass();
            // A failed connection ends start-up here. The close is posted with BeginInvoke so that
            // it runs after this Shown handler has returned, and the flag stops FormClosing from
            // asking the user to confirm.
            if (!ConnectDatabase())
            {
                boolForceToClose = true;
                BeginInvoke(new MethodInvoker(Close));
                return;
            }
            // Configuration is loaded before the login dialog opens; ShowReminders later reads
            // getSettings.dsConfig.
            getSettings.LoadConfiguration();
            frmLogin login = new frmLogin();
            // Any result but OK, such as closing the dialog with its close box, counts as a
            // refused login and closes the program the same way.
            if (login.ShowDialog(this) != DialogResult.OK)
            {
                boolForceToClose = true;
                BeginInvoke(new MethodInvoker(Close));
                return;
            }
            // The menu, the navigation pane and the reminders are built only after a successful
            // login, so no form can be opened before someone is signed in.
            lblUser.Text = "User: " + getSettings.currentUserName;
            BuildMenu();
            BuildNavigation();
            ShowReminders();
        }

        /// <summary>
        /// Opens CIMSDB.mdb in the database folder, or in the folder that the last line of
        /// configure.txt names when that file stands beside the program (a LAN client).
        /// </summary>
        private bool ConnectDatabase()
        {
            // Whether configure.txt exists beside the program decides LAN client mode. If either
            // connect call returns false, frmMainMDI_Shown closes the window.
            if (File.Exists(Path.Combine(GlobalClass.strApplicatonPath, "configure.txt")))
            {
                GlobalClass.networkClient = GlobalClass.Network;
                GlobalClass.strDBPath = new clsGetData().funGetNetworkPath();
                return DataManager.funConnectToNetwrk(GlobalClass.strDBPath);
            }
            GlobalClass.strDBPath = ControlClass.s_getDBPath;
            return DataManager.funAppDBConnection();
        }

        /// <summary>
        /// Starts a new top menu whenever an entry's group differs from the previous entry's, so
        /// the entries of one group must stay next to each other in the table. A group split in two
        /// would appear twice in the menu bar, while the navigation pane, which drops duplicates,
        /// would show it once.
        /// </summary>
        private void BuildMenu()
        {
            ToolStripMenuItem group = null;
            foreach (MenuEntry entry in entries)
            {
                if (group == null || group.Text != entry.Group)
                {
                    group = new ToolStripMenuItem(entry.Group);
                    menuStrip1.Items.Add(group);
                }
                ToolStripMenuItem item = new ToolStripMenuItem(entry.Text);
                // Copies the loop variable so that each Click handler keeps its own entry; with
                // compilers before C# 5, an anonymous method over the foreach variable itself
                // would see the last entry in every handler.
                MenuEntry e = entry;
                item.Click += delegate { OpenForm(e.Make); };
                group.DropDownItems.Add(item);
            }
        }

        /// <summary>
        /// Fills the navigation pane: the groups as main buttons, and the forms of the chosen
        /// group as sub buttons.
        /// </summary>
        private void BuildNavigation()
        {
            // Collects the group names in the order of their first entry, each name once; the
            // table as it stands gives ten main buttons, with Enquiry first.
            System.Collections.Generic.List<string> names = new System.Collections.Generic.List<string>();
            foreach (MenuEntry entry in entries)
                if (!names.Contains(entry.Group))
                    names.Add(entry.Group);
            groups = names.ToArray();
            navigationPane.MainMenu = groups.Length;
            navigationPane.MainMenuName = groups;
            navigationPane.ShowMainButtons();
            // The main buttons are read back from the pane after ShowMainButtons. Each one passes
            // its caption on as the group name, so the captions must equal the group strings of
            // the entries.
            foreach (Button b in navigationPane.GetMainbtnArray)
                b.Click += new EventHandler(MainButton_Click);
            // Starts with the first group's forms in the sub buttons; groups is never empty while
            // entries holds a row.
            ShowGroup(groups[0]);
        }

        private void MainButton_Click(object sender, EventArgs e)
        {
            ShowGroup(((Button)sender).Text);
        }

        /// <summary>
        /// Collects the captions of the group's entries in table order. For example, Fees gives
        /// three sub buttons: Fee/Payment, Distribute Fees and Payment Reports.
        /// </summary>
        private void ShowGroup(string group)
        {
            System.Collections.Generic.List<object> items = new System.Collections.Generic.List<object>();
            foreach (MenuEntry entry in entries)
                if (entry.Group == group)
                    items.Add(entry.Text);
            // currentGroup is set before the pane is given the sub button names, so a click on any
            // of them is matched against this group.
            currentGroup = group;
            navigationPane.SubMenu = items.Count;
            navigationPane.SubMenuName = items.ToArray();
            navigationPane.button1_Click(this, EventArgs.Empty);
            foreach (Button b in navigationPane.GetSubbtnArray)
                b.Click += new EventHandler(SubButton_Click);
        }

        /// <summary>
        /// Turns the clicked caption back into its entry through currentGroup; a caption with no
        /// entry in that group opens nothing.
        /// </summary>
        private void SubButton_Click(object sender, EventArgs e)
        {
            string text = ((Button)sender).Text;
            foreach (MenuEntry entry in entries)
                if (entry.Group == currentGroup && entry.Text == text)
                    OpenForm(entry.Make);
        }

        /// <summary>
        /// Opens a top form as a child of this window. An open salary form is asked first to keep
        /// its unsaved rows (frmTrainerSalary.funSaveData); when it wants them saved, nothing
        /// else opens.
        /// </summary>
        private void OpenForm(FormMaker make)
        {
            // Before anything opens, each open salary form is asked to save. funSaveData signals
            // that the user should stay there by clearing GlobalClass.showNextForm. The flag is
            // set to true first, so an earlier value cannot block, and put back to true
            // afterwards, so the next call starts clean.
            foreach (Form child in MdiChildren)
            {
                frmTrainerSalary salary = child as frmTrainerSalary;
                if (salary != null)
                {
                    GlobalClass.showNextForm = true;
                    salary.funSaveData();
                    if (!GlobalClass.showNextForm)
                    {
                        GlobalClass.showNextForm = true;
                        salary.Activate();
                        return;
                    }
                }
            }
            // The form is created before the duplicate check because the type to compare comes
            // from the maker. For example, choosing Registration while a registration form is open
            // runs the maker, which sets isreg to false; the new form is then disposed unshown,
            // and isreg is set back from the open form.
            Form frm = make();
            foreach (Form child in MdiChildren)
            {
                // Matching is by exact type, so there is one form per type. Choosing Birthdays in
                // the menu brings forward an open birthdayPopUp even when it is the staff list
                // that ShowReminders opened.
                if (child.GetType() == frm.GetType() && !child.IsDisposed)
                {
                    frm.Dispose();
                    if (child is frmStudentRegistrations)   // an open registration form keeps the mode it was opened in
                        frmStudentRegistrations.isreg = ((frmStudentRegistrations)child).isupdate;
                    child.Activate();
                    return;
                }
            }
            // Forms with a FixedDialog border open modally, centred on this window, and OpenForm
            // waits until they close; they never become MDI children.
            if (frm.FormBorderStyle == FormBorderStyle.FixedDialog)
            {
                frm.StartPosition = FormStartPosition.CenterParent;
                frm.ShowDialog(this);
                return;
            }
            // Other forms become MDI children placed at the top left of the client area.
            frm.MdiParent = this;
            frm.StartPosition = FormStartPosition.Manual;
            frm.Location = Point.Empty;
            frm.Show();
        }

        /// <summary>
        /// The reminders that Configuration switches on and the user's role keeps: backup,
        /// birthdays of students and staff, enquiry call-backs and due payments of today.
        /// </summary>
        private void ShowReminders()
        {
            clsGetData GetData = new clsGetData();
            // Without a Configuration row, no reminder shows.
            if (getSettings.dsConfig.Tables.Count == 0 || getSettings.dsConfig.Tables[0].Rows.Count == 0)
                return;
            DataRow config = getSettings.dsConfig.Tables[0].Rows[0];
            DataRow role = null;
            // An admin keeps role null, so On checks only the Configuration switches. Any other
            // user also needs the matching column of the role's Role_Master row, and a role with
            // no row gets no reminders at all.
            if (!getSettings.isAdmin)
            {
                DataSet ds = GetData.getInfo("SELECT * FROM Role_Master WHERE Role_Id=?", "Role_Master", getSettings.currentRoleID);
                if (ds.Tables[0].Rows.Count == 0)
                    return;
                role = ds.Tables[0].Rows[0];
            }
            if (On(config, role, "SetBackUpReminder"))
            {
                int days;
                DateTime last;
                // An unparsable BackupReminderDays leaves days at 0, and a missing or unparsable
                // BckRemSetDate warns at once. For example, with 7 days and a set date six days
                // back, no warning shows; with a set date seven days back, the set date plus 7
                // equals today and the warning shows.
                int.TryParse(config["BackupReminderDays"].ToString(), out days);
                if (!DateTime.TryParse(config["BckRemSetDate"].ToString(), out last) || last.Date.AddDays(days) <= DateTime.Now.Date)
                    getSettings.Message_Warning("It is time to take the backup of the database (Admin > Backup).");
            }
            // The query only decides whether the popup opens, when any row matches today's month
            // and day; the popup itself is given an empty DataSet, not these rows.
            if (On(config, role, "StudentBirthdayReminder") &&
                GetData.getInfo("SELECT StudID FROM StudentReg WHERE Month(DOB)=? AND Day(DOB)=?", "B", DateTime.Now.Month, DateTime.Now.Day).Tables[0].Rows.Count > 0)
                ShowChild(new birthdayPopUp(new DataSet()));
            if (On(config, role, "StaffBirthdayReminder") &&
                GetData.getInfo("SELECT TrainerID FROM TrainerDetails WHERE Month(DOB)=? AND Day(DOB)=?", "B", DateTime.Now.Month, DateTime.Now.Day).Tables[0].Rows.Count > 0)
            {
                // The staff reminder uses the same birthdayPopUp class with bStaff set before
                // Show. ShowChild checks for no open instance, so the student and staff popups can
                // both be open.
                birthdayPopUp staff = new birthdayPopUp(new DataSet());
                staff.bStaff = true;
                ShowChild(staff);
            }
            // DateValue drops the time part of CallBackDateTime, so a call-back at any hour today
            // matches.
            if (On(config, role, "EnquiryFollowupReminder") &&
                GetData.getInfo("SELECT CallId FROM FollowupDetails WHERE DateValue(CallBackDateTime)=?", "F", DateTime.Now.Date).Tables[0].Rows.Count > 0)
                ShowChild(new Follow_Up(new DataSet()));
            // Only installments dated exactly today, with StudPay 0 and a positive amount, count;
            // an earlier installment with StudPay 0 does not open the reminder.
            if (On(config, role, "DuePaymentReminder") &&
                GetData.getInfo("SELECT InstID FROM InstallmentDetails WHERE InstallmentDate=? AND StudPay=0 AND InstallmentAmount>0", "P", DateTime.Now.Date).Tables[0].Rows.Count > 0)
                ShowChild(new PaymentReminder(new DataSet()));
        }

        /// <summary>
        /// A switch is on only when the Configuration column's text parses as true and, for a
        /// non-admin, the role's column does too. bool.TryParse accepts only True or False in any
        /// casing, so an empty text, as DBNull gives, counts as off.
        /// </summary>
        private static bool On(DataRow config, DataRow role, string column)
        {
            bool b;
            if (!bool.TryParse(config[column].ToString(), out b) || !b)
                return false;
            return role == null || (bool.TryParse(role[column].ToString(), out b) && b);
        }

        /// <summary>
        /// Reminder windows open as centred MDI children, without the salary and duplicate checks
        /// of OpenForm.
        /// </summary>
        private void ShowChild(Form frm)
        {
            frm.MdiParent = this;
            frm.StartPosition = FormStartPosition.CenterScreen;
            frm.Show();
        }

        private void frmMainMDI_FormClosing(object sender, FormClosingEventArgs e)
        {
            // No question is asked during a forced close or when the close does not come from the
            // user, such as a Windows shutdown or Application.Exit; otherwise any answer but Yes
            // cancels.
            if (boolForceToClose || e.CloseReason != CloseReason.UserClosing)
                return;
            if (getSettings.Message_Confirmation("Do you want to exit CIMS?") != DialogResult.Yes)
                e.Cancel = true;
        }

        private void frmMainMDI_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Closes the shared DataManager connection after the window is gone; the check skips a
            // connection that is null or not open, as after a failed connect.
            if (DataManager.conn != null && DataManager.conn.State == ConnectionState.Open)
                DataManager.conn.Close();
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
        /// Controls are added panel first and menu strip last. Docking gives the last-added control
        /// priority, so the menu strip takes the top and the status strip the bottom, by their
        /// default docks, before the navigation panel fills the left edge between them.
        /// MainMenuStrip lets the menus of MDI children merge into this strip.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.pnlNavigation = new System.Windows.Forms.Panel();
            this.navigationPane = new VELLENO.UserComponents.Mycontrol();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.lblUser = new System.Windows.Forms.ToolStripStatusLabel();
            this.pnlNavigation.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.TabIndex = 0;
            // 
            // pnlNavigation
            // 
            this.pnlNavigation.AutoScroll = true;
            this.pnlNavigation.BackColor = System.Drawing.Color.SteelBlue;
            this.pnlNavigation.Controls.Add(this.navigationPane);
            this.pnlNavigation.Dock = System.Windows.Forms.DockStyle.Left;
            this.pnlNavigation.Name = "pnlNavigation";
            this.pnlNavigation.Size = new System.Drawing.Size(161, 600);
            this.pnlNavigation.TabIndex = 1;
            // 
            // navigationPane
            // 
            this.navigationPane.AutoSize = false;
            this.navigationPane.Location = new System.Drawing.Point(0, 0);
            this.navigationPane.Name = "navigationPane";
            this.navigationPane.TabIndex = 0;
            // 
            // statusStrip1
            // 
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { this.lblUser });
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.TabIndex = 2;
            this.lblUser.Name = "lblUser";
            this.lblUser.Spring = true;
            this.lblUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // frmMainMDI
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(1024, 700);
            this.Controls.Add(this.pnlNavigation);
            this.Controls.Add(this.statusStrip1);
            this.Controls.Add(this.menuStrip1);
            this.IsMdiContainer = true;
            this.MainMenuStrip = this.menuStrip1;
            this.Name = "frmMainMDI";
            this.Text = "CIMS";
            this.WindowState = System.Windows.Forms.FormWindowState.Maximized;
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmMainMDI_FormClosing);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.frmMainMDI_FormClosed);
            this.Shown += new System.EventHandler(this.frmMainMDI_Shown);
            this.pnlNavigation.ResumeLayout(false);
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
