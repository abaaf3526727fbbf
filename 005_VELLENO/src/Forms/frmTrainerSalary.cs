/*
 * Records one staff salary payment: choosing the staff member and salary month, working out the
 * payable amount, then saving, deleting or printing it. Load fills the staff list and, when the
 * caller set isupdate, reloads a stored payment; otherwise choosing a staff member opens either
 * per-batch salary dialogs ("Other") or one fixed-salary dialog ("Fixed"), which return their
 * amounts through the static netFees. btnCalculate_Click totals the grid and subtracts TDS;
 * btnSave_Click writes the StaffPaymentTable row, then one PaymentBatchWise row per grid amount.
 * Static flags mark type-wise rows that are written but not yet saved with a payment, and
 * cancelling, closing or reselecting either saves or deletes them.
 */
using System;
using System.Data;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data.OleDb;
using CrystalDecisions.Shared;
using VELLENO.Class;

namespace VELLENO.Forms
{
    public partial class frmTrainerSalary : Form
    {
        /// <summary>
        /// Modal progress dialog shown by the print buttons while a BackgroundWorker builds the
        /// report; the worker's completed handler closes it, and that is what lets ShowDialog
        /// return.
        /// </summary>
        processing process;
        /// <summary>
        /// Set when type-wise salary rows exist in the database that are not yet linked to a saved
        /// payment. This class only reads or resets it; while it is true, cancelling, closing or
        /// choosing another staff member asks whether to save or deletes those rows.
        /// </summary>
        public static bool deleteTypeWiseSalary = false;
        /// <summary>
        /// Per-type flags checked in dgvSalaryDetails_CellContentClick: when a type's flag and
        /// deleteTypeWiseSalary are both true, the pending rows are removed before that type's
        /// dialog runs again. This class only clears them.
        /// </summary>
        public static bool bDeleteFixed = false;
        public static bool bDeleteHourly = false;
        public static bool bDeletePerStudent = false;
        public static bool bDeleteFixedCommission = false;
        public static bool bDeleteCourse = false;
        public static bool bDeleteNoOfStudent = false;
        /// <summary>
        /// Amount handed back by the salary dialogs: after a dialog returns OK, this value goes
        /// into the matching grid row's Net Salary cell, or into the total box for a fixed-salary
        /// staff member.
        /// </summary>
        public static int netFees = 0;
        /// <summary>
        /// When true, funCancelTrainerPayment also deletes the newest PaymentTypeWise_Fixed row; a
        /// successful save resets it.
        /// </summary>
        public static bool setFixedSalary = false;
        /// <summary>
        /// When true, a successful update of the StaffPaymentTable row is followed by running
        /// sQueryFromDetails, and result then holds that query's outcome instead.
        /// </summary>
        public static bool bIsDetailsUpdate = false;
        public static string sQueryFromDetails = "";
        /// <summary>
        /// Key of a PaymentTypeWise_Fixed row; when the grid has no rows at save time, that row
        /// gets the new PayID written into it.
        /// </summary>
        public static int iTrainerSalId = 0;

        BackgroundWorker worker;
        string strPaymentType = "";
        /// <summary>
        /// Date of the stored payment, set by the caller in update mode; funSetFields puts it in
        /// the payment date picker and uses it to find the StaffPaymentTable row.
        /// </summary>
        public DateTime payDate;
        /// <summary>
        /// Start and end of the month before the payment date's month, computed in btnPrint_Click.
        /// </summary>
        DateTime dtStartDate = new DateTime();
        DateTime dtEndDate = new DateTime();
        /// <summary>
        /// True while a stored fixed-salary payment is being loaded, so the staff selection handler
        /// does not open the fixed-salary dialog; that handler resets it after each selection.
        /// </summary>
        bool alreadySaveFixedSalary = false;
        /// <summary>
        /// Set only through the second constructor; after an update or delete its btnGo_Click
        /// refreshes the search results.
        /// </summary>
        frmSalarySearch SalarySearch;
        String strMonthName = "";
        String strSalaryType = "";
        /// <summary>
        /// Return code of the latest database call; a value of 1 is treated as success everywhere
        /// it is tested.
        /// </summary>
        int result = 0;
        /// <summary>
        /// Working values of btnCalculate_Click; TDS always ends up as an amount, even when entered
        /// as a percentage, and that amount is what gets saved.
        /// </summary>
        double totalAmount = 0;
        double TDS = 0;
        double totalNetPayment = 0;
        string strBatchName = "";
        int fNetFees = 0;
        int hNetFees = 0;
        int pNetFees = 0;
        int fCNetFees = 0;
        int cNetFees = 0;
        int ssNetFees = 0;
        /// <summary>
        /// Batch of the grid row whose Calculate button was clicked last; used to find the row that
        /// receives the dialog's result.
        /// </summary>
        int batchID = 0;
        int month = 0;
        int year = 0;
        int daysInMonth = 0;
        ObjectClass obj = new ObjectClass();
        DataSet ds = new DataSet();
        DataSet repds = new DataSet();
        bool m_Isupdate = false;
        /// <summary>
        /// True when an existing payment is being viewed or edited; the caller sets it before the
        /// form loads, and it switches Load, designGrid, btnSave_Click and btnCancel_Click to their
        /// update behaviour.
        /// </summary>
        public bool isupdate
        {
            get
            {
                return m_Isupdate;
            }

            set
            {
                m_Isupdate = value;
            }
        }

        /// <summary>
        /// Key of the payment being edited. Printing replaces it with PayIDForReceipt when a
        /// payment was saved in this session.
        /// </summary>
        public int payID = 0;
        /// <summary>
        /// Staff key supplied by the caller in update mode; btnPrint_Click overwrites it with the
        /// current selection.
        /// </summary>
        public int trainerID = 0;
        int Result = 0;
        int ptID = 0;
        int totalDeduction = 0;
        /// <summary>
        /// Running total rebuilt from all grid amounts each time a Calculate dialog returns OK.
        /// </summary>
        int TotalNetFees = 0;

        Validation val = new Validation();
        clsGetData GetData = new clsGetData();
        DataSync dbSync = new DataSync();
        clsID maxID = new clsID();

        string TrainerName = "";
        /// <summary>
        /// PayID of the last successful save, kept after the fields are cleared so Print can still
        /// find the payment.
        /// </summary>
        int PayIDForReceipt = 0;
        /// <summary>
        /// In update mode, the existing PaymentBatchWise key looked up for each grid row, so that
        /// row is updated instead of inserted.
        /// </summary>
        int iPaymentBatchId = 0;
        /// <summary>
        /// Result of the last dtpPaymentMonth_Leave check; when true the staff selection handler
        /// stops before loading salary rows.
        /// </summary>
        bool bPayMonthWar = false;

        #region Constructor
        public frmTrainerSalary()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Used when the form is opened from the salary search, so the search list can be refreshed
        /// after an update or delete.
        /// </summary>
        public frmTrainerSalary(frmSalarySearch salSearch)
        {
            InitializeComponent();
            SalarySearch = salSearch;
        }
        #endregion


        /// <summary>
        ///Set Trainer Name
        /// </summary>
        private void SetInstructor()
        {
            // Builds the staff list with a "Select" row of ID 0 at index 0, so the handlers treat
            // SelectedIndex 0 as no staff chosen and test SelectedIndex > 0 before reading
            // SelectedValue.
            DataTable TrainerName = new DataTable("TrainerDetails");
            DataSet ds = new DataSet();
            DataSet ds1 = new DataSet();
            TrainerName.Columns.Add("ID");
            TrainerName.Columns.Add("Name");
            TrainerName.Rows.Add(new object[] { 0, "Select" });
            ds1.Tables.Add(TrainerName);
            Object[] searchPara = new object[3];
            Object[] objPara = new object[3];
            Object[] DalPara = new object[1];
            searchPara[0] = "TrainerID";
            searchPara[1] = "F_Name";
            searchPara[2] = "L_Name";
            objPara[0] = "ID";
            objPara[1] = "Name";
            objPara[2] = "LName";
            // Only staff whose joining date is on or before the payment date shown when this runs
            // are listed; the date is written into a #...# date literal in month/day/year order.
            ds = GetData.getInfo("Select TrainerID,F_Name,M_Name,L_Name from TrainerDetails WHERE DOJ <= #" + getSettings.get_set_Date_MMddyyyy(dtPaymentDate.Value.Date) + "# order by F_Name", "TrainerDetails");
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                // The shown name is first, middle and last name joined by single spaces; an empty
                // middle name leaves two spaces between first and last name.
                ds1.Tables[0].Rows.Add(new object[] { ds.Tables[0].Rows[i].ItemArray[0], ds.Tables[0].Rows[i].ItemArray[1] + " " + ds.Tables[0].Rows[i].ItemArray[2] + " " + ds.Tables[0].Rows[i].ItemArray[3] });
            }
            // ID is the value and the joined name the text, so SelectedValue is the staff key that
            // the queries below use.
            ddlTrainerName.DataSource = ds1.Tables["TrainerDetails"];
            ddlTrainerName.ValueMember = "ID";
            ddlTrainerName.DisplayMember = "Name";
        }
        #region Designer

        /// <summary>
        /// Function to Get Deduction
        /// </summary>
        /// <returns>return DataTable of deductions</returns>
        private DataTable GetDeduction()
        {
            string multiple = "";
            DataSet resultDS = new DataSet();
            DataSet singleResultDS = new DataSet();
            DataSet configDS = new DataSet();
            DataTable resultTable = new DataTable();
            resultTable.Columns.Add("P.T.", typeof(int));
            resultTable.Columns.Add("P.F.", typeof(string));
            resultTable.Columns.Add("E.S.I.C.", typeof(string));
            resultTable.Columns.Add("MobileExpenses", typeof(int));
            resultTable.Columns.Add("Total", typeof(int));

            resultDS = GetData.getInfo("Select basicsalary from FixedSalPlusComm where trainerid=" + trainerID, "FixedSalPlusComm");
            if (resultDS.Tables[0].Rows.Count > 0)
            {
                singleResultDS = GetData.getInfo("Select ptID,PTPerMonth from ProfessionalTax where EndAmount>=" + Convert.ToInt32(resultDS.Tables[0].Rows[0][0].ToString()) + " and StartAmount<=" + Convert.ToInt32(resultDS.Tables[0].Rows[0][0].ToString()), "ProfessionalTax");
                ptID = Convert.ToInt32(singleResultDS.Tables[0].Rows[0][0].ToString());
                for (int i = 0; i < 2; i++)
                {
                    DataRow newRow = resultTable.NewRow();
                    newRow[0] = singleResultDS.Tables[0].Rows[0][1].ToString();
                    configDS = GetData.getInfo("Select IIF(ISNULL(PF),0,PF) AS PF ,IIF(ISNULL(ESIC),0,ESIC) AS ESIC, IIF(ISNULL(MobileExpenses),0,MobileExpenses) AS MobileExpenses from Configuration", "Configuration");
                    if (multiple == "")
                    {
                        multiple = "multiple";
                        newRow[1] = configDS.Tables[0].Rows[i][0].ToString() + "%";
                        newRow[2] = configDS.Tables[0].Rows[i][1].ToString() + "%";
                        newRow[3] = configDS.Tables[0].Rows[i][2].ToString();
                    }
                    else
                    {
                        newRow[1] = (Convert.ToInt32(configDS.Tables[0].Rows[0][0].ToString()) * Convert.ToInt32(resultDS.Tables[0].Rows[0][0].ToString())) / 100;
                        newRow[2] = (Convert.ToInt32(configDS.Tables[0].Rows[0][1].ToString()) * Convert.ToInt32(resultDS.Tables[0].Rows[0][0].ToString())) / 100;
                        newRow[3] = configDS.Tables[0].Rows[0][2].ToString();
                        newRow[4] = Convert.ToInt32(newRow[0]) + Convert.ToInt32(newRow[1]) + Convert.ToInt32(newRow[2]) + Convert.ToInt32(newRow[3]);
                        totalDeduction = Convert.ToInt32(newRow[4]);
                    }
                    resultTable.Rows.Add(newRow);
                }
            }
            return resultTable;
        }

        /// <summary>
        /// Flip DataSet
        /// </summary>
        /// <param name="my_DataSet">DataSet</param>
        /// <returns>return DataSet to 'resultDatSet' as datamember</returns>
        public DataSet FlipDataSet(DataSet my_DataSet)
        {
            // Transposes every table of the set: the result has one row per source column and
            // Rows.Count + 1 columns named "0", "1" and so on, where column "0" holds the source
            // column's name and column i holds that column's value from source row i-1. A table of
            // 2 rows and 3 columns becomes 3 rows of 3 cells each.
            DataSet resultDatSet = new DataSet();
            foreach (DataTable my_DataTable in my_DataSet.Tables)
            {
                DataTable result = new DataTable();
                // The <= gives one column more than there are rows, which is the column holding
                // the source column names.
                for (int i = 0; i <= my_DataTable.Rows.Count; i++)
                {
                    result.Columns.Add(Convert.ToString(i));
                }

                for (int j = 0; j < my_DataTable.Columns.Count; j++)
                {
                    DataRow my_Row = result.NewRow();
                    my_Row[0] = my_DataTable.Columns[j].ToString();
                    // Starts at 1 because cell 0 already holds the column name.
                    for (int i = 1; i <= my_DataTable.Rows.Count; i++)
                    {
                        my_Row[i] = my_DataTable.Rows[i - 1][j];
                    }
                    result.Rows.Add(my_Row);
                }
                resultDatSet.Tables.Add(result);
            }
            return resultDatSet;
        }
        #endregion

        #region Events

        /// <summary>
        /// Event for form resize
        /// </summary>
        /// <param name="sender">Source</param>
        /// <param name="e">Event Arguments</param>
        private void frmTrainerSalary_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }

        /// <summary>
        /// Form Load Event
        /// </summary>
        /// <param name="sender">Source</param>
        /// <param name="e">Event Arguments</param>
        private void frmTrainerSalary_Load(object sender, EventArgs e)
        {

            // The list must be filled before funSetFields selects the stored staff member by
            // SelectedValue; its joining-date filter uses the picker's value at this moment, which
            // in update mode is set only afterwards.
            SetInstructor();
            dtPaymentDate.CustomFormat = getSettings.s_sDateFormat;
            dtPaymentDate.Format = DateTimePickerFormat.Custom;
            dtChequeDate.CustomFormat = getSettings.s_sDateFormat;
            dtChequeDate.Format = DateTimePickerFormat.Custom;
            // The month picker shows only month and year, yet its Value keeps a full date, and
            // dtpPaymentMonth_Leave compares that full date with the payment date.
            dtpPaymentMonth.CustomFormat = "MMMM yyyy";
            dtpPaymentMonth.Format = DateTimePickerFormat.Custom;
            rdbAmount.Checked = true;
            ddlTrainerName.Enabled = true;
            dgvSalaryDetails.ColumnHeadersDefaultCellStyle.Font = new Font("Microsoft Sans Serif", 10, FontStyle.Bold);
            // In update mode all fields come from the stored payment; for a new payment the salary
            // month defaults to the month before the payment date, so a payment dated in March
            // defaults to February.
            if (isupdate)
            {
                funSetFields();
            }
            else
                dtpPaymentMonth.Value = dtPaymentDate.Value.AddMonths(-1);

            //To Set The Permissions.
            getSettings.UserPermission((int)FormID.TrainerSalary);
        }
     
        /// <summary>
        /// Selected Index Change Event of ComboBox
        /// </summary>
        /// <param name="sender">Source</param>
        /// <param name="e">Event Arguments</param>
        private void ddlTrainerName_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Even choosing a staff member needs Add permission; without it the selection changes
            // but nothing is cleared or loaded.
            if (getSettings.bIsAdd_UP == false)
            {

                getSettings.Message_UserPermission("Add");
                return;
            }

            // Earlier results belong to the previously selected staff member, so they are cleared
            // before anything else.
            txtTDS.Clear();
            txtPaybleAmount.Clear();
            txtTotalNetFees.Clear();
            
            // Rows calculated for the previous staff member are still unlinked: Yes runs the save
            // and stops here, No deletes them through funCancelTrainerPayment and goes on loading
            // the new staff member.
            if (deleteTypeWiseSalary)
            {
                if (getSettings.Message_WarningConfirmation("Salary for selected trainer is not saved successfully. Do you want to Save?") == DialogResult.Yes)
                {
                    btnSave_Click(sender, e);
                    ddlTrainerName.Focus();
                    deleteTypeWiseSalary = false;
                    GlobalClass.showNextForm = false;
                    return;
                }
                else
                {
                    funCancelTrainerPayment();
                    deleteTypeWiseSalary = false;
                }
            }
            // The grid's five columns are rebuilt before anything is bound, so each selection
            // starts from designGrid's layout.
            designGrid();
            btnSave.Enabled = true;
            dgvSalaryDetails.DataSource = null;
            // Column names match the DataPropertyName values set in designGrid, so binding fills
            // those columns; the Calculate text becomes each row's button caption.
            DataTable SalaryTypeDetails = new DataTable("SalaryTypeDetails");
            SalaryTypeDetails.Columns.Add("SalaryType1", System.Type.GetType("System.String"));
            SalaryTypeDetails.Columns.Add("BatchID1", System.Type.GetType("System.Int32"));
            SalaryTypeDetails.Columns.Add("BatchName1", System.Type.GetType("System.String"));
            SalaryTypeDetails.Columns.Add("NetFees1", System.Type.GetType("System.Int32"));
            SalaryTypeDetails.Columns.Add("Calculate", System.Type.GetType("System.String"));
            DataRow dr;
            DataSet ds = new DataSet();
            DataSet ds1 = new DataSet();
            DataSet ds2 = new DataSet();
            if (ddlTrainerName.SelectedIndex > 0)
            {
                // Called directly to recheck the salary month against the payment date and the
                // staff member's joining date; a failed check sets bPayMonthWar and loading stops.
                dtpPaymentMonth_Leave(null, null);
                if (bPayMonthWar)
                  return;
                DataSet ds5 = new DataSet();
                // TrainerDetails.SalaryType decides the flow: "Other" builds one grid row per
                // batch, "Fixed" opens the fixed-salary dialog, and any other value leaves the
                // grid empty.
                ds5 = GetData.getInfo("Select SalaryType from TrainerDetails where TrainerID=" + Convert.ToInt32(ddlTrainerName.SelectedValue) + "", "TrainerDetails");
                if (ds5.Tables[0].Rows[0][0].ToString() == "Other")
                {
                    grpbSalaryDetails.Enabled = true;
                    DataSet ds4 = new DataSet();
                    // Each SalaryType record of this staff member gives one row; if its batch is
                    // not found in Batch, the batch cells stay empty.
                    ds = GetData.getInfo("Select BatchID from SalaryType where TrainerID=" + ddlTrainerName.SelectedValue, "SalaryType");
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        dr = SalaryTypeDetails.NewRow();
                        ds1 = GetData.getInfo("Select nBatchID,BatchName from Batch where nBatchID=" + Convert.ToInt32(ds.Tables[0].Rows[i][0].ToString()), "Batch");
                        if (ds1.Tables[0].Rows.Count > 0)
                        {
                            dr[1] = ds1.Tables[0].Rows[0][0].ToString();
                            dr[2] = ds1.Tables[0].Rows[0][1].ToString();
                        }
                        // The salary type is read by batch alone, taking the first match, and its
                        // ID maps to text: 2 Hourly, 3 Per Student Per Month, 4 Fixed Salary Plus
                        // Commission, 5 Course Fees, 6 Salary On No Of Students; other IDs leave
                        // the type cell empty. The click and save handlers compare against this
                        // exact text.
                        ds4 = GetData.getInfo("Select SalaryTypeID from SalaryType where BatchID=" + ds.Tables[0].Rows[i][0].ToString(), "TrainerDetails");
                        if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 2)
                        {
                            dr[0] = "Hourly";
                        }
                        else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 3)
                        {
                            dr[0] = "Per Student Per Month";
                        }
                        else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 4)
                        {
                            dr[0] = "Fixed Salary Plus Commission";
                        }
                        else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 5)
                        {
                            dr[0] = "Course Fees";
                        }
                        else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 6)
                        {
                            dr[0] = "Salary On No Of Students";
                        }
                        // Bound to the button column through its DataPropertyName, so every row's
                        // button reads "Calculate".
                        dr[4] = "Calculate";
                        SalaryTypeDetails.Rows.Add(dr);
                    }
                }
                else if (ds5.Tables[0].Rows[0][0].ToString() == "Fixed")
                {
                    // Skipped while a stored payment is being loaded. The dialog works out the
                    // month's fixed salary and leaves it in netFees; the grid stays empty, so
                    // saving later takes the path that writes the PayID onto the
                    // PaymentTypeWise_Fixed row.
                    if (!alreadySaveFixedSalary)
                    {
                        TrainerFixedSalary form = new TrainerFixedSalary();
                        form.trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
                        form.strTrainerName = ddlTrainerName.Text;
                        form.strBatchName = strBatchName;
                        form.monthNo = dtpPaymentMonth.Value.Month;
                        form.yearNo = dtpPaymentMonth.Value.Year;
                        form.batchID = batchID;
                        if (DialogResult.OK == form.ShowDialog())
                        {
                            grpbSalaryDetails.Enabled = false;
                            txtTotalNetFees.Text = netFees.ToString();
                        }
                    }
                }
                // Columns are addressed by position in designGrid's order (0 type, 1 batch ID, 2
                // batch name, 3 amount, 4 button); the display order is then changed so the batch
                // name shows first and the salary type third.
                dgvSalaryDetails.DataSource = SalaryTypeDetails;
                dgvSalaryDetails.Columns[0].HeaderText = "Salary Type";
                dgvSalaryDetails.Columns[1].Visible = false;
                dgvSalaryDetails.Columns[2].HeaderText = "Batch Name";
                dgvSalaryDetails.Columns[3].HeaderText = "Net Salary";
                dgvSalaryDetails.Columns[2].DisplayIndex = 0;
                dgvSalaryDetails.Columns[0].DisplayIndex = 2;
                // Reset after each selection, so the next fixed-salary staff member chosen opens
                // the dialog again.
                alreadySaveFixedSalary = false;
                // Print stays off until this payment has been saved.
                btnPrint.Enabled = false;
            }//Permission add
        }
        
        /// <summary>
        /// Function For Design Grid
        /// </summary>
        private void designGrid()
        {

            // Unbinds before clearing, so the columns are recreated from scratch on every call.
            dgvSalaryDetails.DataSource = null;
            dgvSalaryDetails.Columns.Clear();
            dgvSalaryDetails.Columns.Add("SalaryType1", "Salary Type");
            dgvSalaryDetails.Columns.Add("BatchID1", "");
            dgvSalaryDetails.Columns.Add("BatchName1", "Batch Name");
            dgvSalaryDetails.Columns.Add("NetFees1", "Net Fees");
            // This button column, at index 4, is what dgvSalaryDetails_CellContentClick reacts to.
            DataGridViewButtonColumn buttonColumn = new DataGridViewButtonColumn();
            buttonColumn.HeaderText = "Calculate";
            buttonColumn.Name = "Calculate";
            dgvSalaryDetails.Columns.Add(buttonColumn);
            dgvSalaryDetails.Columns["SalaryType1"].ReadOnly = true;
            dgvSalaryDetails.Columns["BatchID1"].Visible = false;
            dgvSalaryDetails.Columns["BatchName1"].ReadOnly = true;
            // Only the amount column is editable; keystrokes in it are filtered to digits by
            // Control_KeyPress.
            dgvSalaryDetails.Columns["NetFees1"].ReadOnly = false;
            // In update mode the Calculate buttons are hidden, so stored amounts can only be
            // changed by typing in the cell.
            if (isupdate == true)
                dgvSalaryDetails.Columns["Calculate"].Visible = false;

            dgvSalaryDetails.Columns["SalaryType1"].DataPropertyName = "SalaryType1";
            dgvSalaryDetails.Columns["BatchID1"].DataPropertyName = "BatchID1";
            dgvSalaryDetails.Columns["BatchName1"].DataPropertyName = "BatchName1";
            dgvSalaryDetails.Columns["NetFees1"].DataPropertyName = "NetFees1";
            dgvSalaryDetails.Columns["Calculate"].DataPropertyName = "Calculate";

            // The amount column also accepts at most seven characters, at most 9,999,999, which
            // keeps the Convert.ToInt32 calls on this column within int range.
            dgvSalaryDetails.Columns["NetFees1"].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            ((DataGridViewTextBoxColumn)dgvSalaryDetails.Columns["NetFees1"]).MaxInputLength = 7;
        }//designGrid

        /// <summary>
        /// Function For Required Validation
        /// Trainer Name and Total Net Fee Validation checked.
        /// </summary>
        /// <returns>funReqFieldFTotNet</returns>
        private bool funReqFieldFTotNet()
        {
            if (ddlTrainerName.SelectedIndex == 0)
            {
                getSettings.Message_Warning("Please select trainer name.");
                return false;
            }
            else
                return true;
        }//funReqFieldFTotNet

        private void funClear()
        {
            ddlTrainerName.SelectedIndex = 0;
        }

        /// <summary>
        /// Function For Required Validation
        /// </summary>
        /// <returns>RquiredFields</returns>
        private bool RquiredFields()
        {
            if (funReqFieldFTotNet())
            {
                return true;
            }
            else
                return false;
        }//RquiredFields

        /// <summary>
        /// Event For Cell Content Click 
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void dgvSalaryDetails_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {

            // Reacts only to the Calculate button in column 4 of a data row; RowIndex is -1 for
            // the header.
            if (e.RowIndex >= 0 & e.ColumnIndex == 4)
            {
                // The clicked row's type, batch ID and batch name are kept in fields; the dialog
                // receives them, and the batch ID picks out the row that receives the result.
                strSalaryType = Convert.ToString(dgvSalaryDetails.Rows[e.RowIndex].Cells[0].Value);
                batchID = Convert.ToInt32(dgvSalaryDetails.Rows[e.RowIndex].Cells[1].Value);
                strBatchName = Convert.ToString(dgvSalaryDetails.Rows[e.RowIndex].Cells[2].Value);
                // The total is rebuilt from every row after the dialog, not added to.
                TotalNetFees = 0;
               
                if (strSalaryType == "Hourly")
                {
                    // When this type still has a pending row, funCancelTrainerPayment runs before
                    // the dialog opens; it walks every grid row, so it removes the newest row of
                    // each type shown in the grid, not only of this type.
                    if (bDeleteHourly && deleteTypeWiseSalary)
                    {
                        funCancelTrainerPayment();
                        deleteTypeWiseSalary = false;
                        bDeleteHourly = false;
                    }
                    TrainerHourlySalary form = new TrainerHourlySalary();
                    form.trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
                    form.strTrainerName = ddlTrainerName.Text;
                    form.strBatchName = strBatchName;
                    form.batchID = batchID;
                    form.strBatchName = strBatchName;
                    form.monthNo = dtpPaymentMonth.Value.Month;
                    form.yearNo = dtpPaymentMonth.Value.Year;
                    // The dialog returns its amount in the static netFees; only on OK is it
                    // written into every row with the same type and batch, and then the total is
                    // recomputed.
                    if (DialogResult.OK == form.ShowDialog())
                    {
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            if (dgvSalaryDetails.Rows[i].Cells[0].Value.ToString() == "Hourly" && Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value) == batchID)
                            {
                                dgvSalaryDetails.Rows[i].Cells[3].Value = netFees;
                            }
                        }
                        // Rows whose amount cannot be converted, such as rows not calculated yet,
                        // are dropped by the empty catch; amounts 1200, empty and 800 give a total
                        // of 2000.
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            try
                            {
                                if (dgvSalaryDetails.Rows[i].Cells[3].ToString() != "")
                                    TotalNetFees += Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[3].Value);
                            }
                            catch
                            { }
                        }
                        txtTotalNetFees.Text = TotalNetFees.ToString();
                    }
                }
                else if (strSalaryType == "Per Student Per Month")
                {
                    // Same flow as the hourly branch, for per-student-per-month pay.
                    if (bDeletePerStudent && deleteTypeWiseSalary)
                    {
                        funCancelTrainerPayment();
                        deleteTypeWiseSalary = false;
                        bDeletePerStudent = false;
                    }
                    TrainerPerStudPerMonthSalary form = new TrainerPerStudPerMonthSalary();
                    form.trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
                    form.strTrainerName = ddlTrainerName.Text;
                    form.strBatchName = strBatchName;
                    form.monthNo = dtpPaymentMonth.Value.Month;
                    form.yearNo = dtpPaymentMonth.Value.Year;
                    // The batch passed to the dialog comes from the row matching the clicked type
                    // and batch, which is the batchID just read.
                    for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                    {
                        if (dgvSalaryDetails.Rows[i].Cells[0].Value.ToString() == "Per Student Per Month" && Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value) == batchID)
                        {
                            form.batchID = Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value);
                        }
                    }
                    if (DialogResult.OK == form.ShowDialog())
                    {
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            if (dgvSalaryDetails.Rows[i].Cells[0].Value.ToString() == "Per Student Per Month" && Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value) == batchID)
                            {
                                dgvSalaryDetails.Rows[i].Cells[3].Value = netFees;
                            }
                        }
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            try
                            {
                                if (dgvSalaryDetails.Rows[i].Cells[3].ToString() != "")
                                    TotalNetFees += Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[3].Value);
                            }
                            catch
                            { }
                        }
                        txtTotalNetFees.Text = TotalNetFees.ToString();
                    }
                }
                else if (strSalaryType == "Fixed Salary Plus Commission")
                {
                    // Same flow, for fixed salary plus commission.
                    if (bDeleteFixedCommission && deleteTypeWiseSalary)
                    {
                        funCancelTrainerPayment();
                        deleteTypeWiseSalary = false;
                        bDeleteFixedCommission = false;
                    }
                    TrainerFixedPlusCommissionSalary form = new TrainerFixedPlusCommissionSalary();
                    form.trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
                    form.strTrainerName = ddlTrainerName.Text;
                    form.strBatchName = strBatchName;
                    form.monthNo = dtpPaymentMonth.Value.Month;
                    form.yearNo = dtpPaymentMonth.Value.Year;
                    for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                    {
                        if (dgvSalaryDetails.Rows[i].Cells[0].Value.ToString() == "Fixed Salary Plus Commission" && Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value) == batchID)
                        {
                            form.batchID = Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value);
                        }
                    }
                    if (DialogResult.OK == form.ShowDialog())
                    {
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            if (dgvSalaryDetails.Rows[i].Cells[0].Value.ToString() == "Fixed Salary Plus Commission" && Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value) == batchID)
                            {
                                dgvSalaryDetails.Rows[i].Cells[3].Value = netFees;
                            }
                        }
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            try
                            {
                                if (dgvSalaryDetails.Rows[i].Cells[3].ToString() != "")
                                    TotalNetFees += Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[3].Value);
                            }
                            catch
                            { }
                        }
                        txtTotalNetFees.Text = TotalNetFees.ToString();
                    }
                }
                else if (strSalaryType == "Course Fees")
                {
                    // Same flow for course fees; this dialog takes the whole month picker value
                    // instead of separate month and year.
                    if (bDeleteCourse && deleteTypeWiseSalary)
                    {
                        funCancelTrainerPayment();
                        deleteTypeWiseSalary = false;
                        bDeleteCourse = false;
                    }
                    TrainerCourseWiseSalary form = new TrainerCourseWiseSalary();
                    form.trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
                    form.strTrainerName = ddlTrainerName.Text;
                    form.strBatchName = strBatchName;
                    form.batchID = Convert.ToInt32(dgvSalaryDetails.Rows[e.RowIndex].Cells[1].Value);
                    //Payment Period
                    form.PaymentDate = dtpPaymentMonth.Value;
                    if (DialogResult.OK == form.ShowDialog())
                    {
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            if (dgvSalaryDetails.Rows[i].Cells[0].Value.ToString() == "Course Fees" && Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value) == batchID)
                            {
                                dgvSalaryDetails.Rows[i].Cells[3].Value = netFees;
                            }
                        }
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            try
                            {
                                if (dgvSalaryDetails.Rows[i].Cells[3].ToString() != "")
                                    TotalNetFees += Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[3].Value);
                            }
                            catch
                            { }
                        }
                        txtTotalNetFees.Text = TotalNetFees.ToString();
                    }
                }
                else if (strSalaryType == "Salary On No Of Students")
                {
                    // Same flow, for salary based on the number of students.
                    if (bDeleteNoOfStudent && deleteTypeWiseSalary)
                    {
                        funCancelTrainerPayment();
                        deleteTypeWiseSalary = false;
                        bDeleteNoOfStudent = false;
                    }
                    TrainerSalaryOnSalarySlab form = new TrainerSalaryOnSalarySlab();
                    form.trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
                    form.strTrainerName = ddlTrainerName.Text;
                    form.strBatchName = strBatchName;
                    form.batchID = Convert.ToInt32(dgvSalaryDetails.Rows[e.RowIndex].Cells[1].Value);
                    form.monthNo = dtpPaymentMonth.Value.Month;
                    form.yearNo = dtpPaymentMonth.Value.Year;
                    if (DialogResult.OK == form.ShowDialog())
                    {
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            if (dgvSalaryDetails.Rows[i].Cells[0].Value.ToString() == "Salary On No Of Students" && Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[1].Value) == batchID)
                            {
                                dgvSalaryDetails.Rows[i].Cells[3].Value = netFees;
                            }
                        }
                        for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                        {
                            try
                            {
                                if (dgvSalaryDetails.Rows[i].Cells[3].ToString() != "")
                                    TotalNetFees += Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells[3].Value);
                            }
                            catch
                            { }
                        }
                        txtTotalNetFees.Text = TotalNetFees.ToString();
                    }
                }
            }
        }
        
        /// <summary>
        /// Selected Index Change For Amount RadioButton
        /// </summary>
        /// <param name="sender">Source</param>
        /// <param name="e">Event Arguments</param>
        private void rdbAmount_CheckedChanged(object sender, EventArgs e)
        {
            // Switching between amount and percent resets TDS to 0, so a number typed for one mode
            // is never read in the other.
            if (rdbAmount.Checked)
            {
                txtTDS.Text = "0";
                lblpercentsign.Visible = false;
            }
        }

        /// <summary>
        /// Checked Changed For Percentage RadioButton
        /// </summary>
        /// <param name="sender">Source</param>
        /// <param name="e">Event Arguments</param>
        private void rdbPercent_CheckedChanged(object sender, EventArgs e)
        {
            // Shows the percent sign and resets TDS to 0 when percent mode is chosen.
            if (rdbPercent.Checked)
            {
                lblpercentsign.Visible = true;
                txtTDS.Text = "0";
            }
        }

        /// <summary>
        /// Calculate Button For Payable amount
        /// </summary>
        /// <param name="sender">Source</param>
        /// <param name="e">Event Arguments</param>
        private void btnCalculate_Click(object sender, EventArgs e)
        {
            // Also called from btnSave_Click, btnEditDetails_Click and the close handler, so each
            // run starts from zero rather than reusing earlier values.
            totalAmount = 0;
            TDS = 0;
            totalNetPayment = 0;
            txtPaybleAmount.Clear();
            // Refreshes the total from the grid; when the grid has no rows, as for a fixed-salary
            // staff member, the total set from the dialog is kept.
            CalculateGrid();
            if (txtTotalNetFees.Text == "")
            {
               getSettings.Message_Warning("First calculate Total Net Salary.");
            }
            else
            {
                // The total must be a whole number, since it is parsed with Convert.ToInt32.
                totalNetPayment = Convert.ToInt32(txtTotalNetFees.Text);
                // An empty TDS box counts as zero.
                if (String.IsNullOrEmpty(txtTDS.Text)) txtTDS.Text = "0";

                if (!val.IsNumeric(txtTDS.Text))
                {
                    getSettings.Message_Warning("Not a valid number.");
                    txtTDS.Text = "";
                    txtTDS.Focus();
                }
                else
                {
                    // A nonzero TDS needs a type; Amount is selected at load, so this warning
                    // appears only if neither button is checked.
                    if (txtTDS.Text != "0")
                    {
                        if (!rdbAmount.Checked)
                        {
                            if (!rdbPercent.Checked)
                            {
                                getSettings.Message_Warning("Please select T.D.S. type.");
                                txtTDS.Focus();
                                return;
                            }
                        }

                    }
                    if (rdbAmount.Checked)
                    {
                        // Amount mode takes whole numbers only; txtTDS_KeyPress already blocks
                        // typing '.', so this catches a '.' that reached the box another way.
                        if (txtTDS.Text.Contains("."))
                        {
                            getSettings.Message_Warning("Please enter proper value.");
                            return;
                        }

                        // A TDS amount larger than the total is refused, so the payable amount
                        // cannot go below zero.
                        if (Convert.ToInt32(txtTDS.Text) > Convert.ToInt32(txtTotalNetFees.Text))
                        {
                            getSettings.Message_Warning("TDS Amount cannot be greater than the actual amount to be paid");
                            txtTDS.Focus();
                            return;
                        }
                    }
                    else
                    {
                        // A percentage above 100 is refused, which likewise keeps the payable
                        // amount from going below zero.
                        if (Convert.ToDouble(txtTDS.Text) > 100)
                        {
                            getSettings.Message_Warning("TDS cannot be greater than 100%");
                            txtTDS.Focus();
                            return;
                        }
                    }

                    string msg = "";
                    if (rdbAmount.Checked)
                    {
                        // Amount mode: a total of 10000 with TDS 1500 gives a payable of 8500, and
                        // TDS keeps 1500.
                        totalNetPayment -= Convert.ToDouble(txtTDS.Text);
                        TDS = Convert.ToDouble(txtTDS.Text);
                    }
                    else if (rdbPercent.Checked)
                    {
                        // Percent mode turns the rate into an amount: a total of 10000 at 12.5
                        // gives TDS 1250 and a payable of 8750; the next line uses totalNetPayment
                        // before it is reduced, so both agree.
                        TDS = Convert.ToDouble(txtTDS.Text) * totalNetPayment / 100;
                        totalNetPayment -= Convert.ToDouble(txtTDS.Text) * totalNetPayment / 100;
                    }
                    // Rounds half up to a whole unit: 8749.5 becomes 8750 and 8749.4 becomes 8749.
                    // The TDS that gets saved is not rounded.
                    totalNetPayment = Math.Floor(0.5 + totalNetPayment);
                    txtPaybleAmount.Text = totalNetPayment.ToString();
                }
            }
        }//btnCalculate_click

        /// <summary>
        /// Checked Changed for Cheque CheckBox
        /// </summary>
        /// <param name="sender">Source</param>
        /// <param name="e">Event Arguments</param>
        private void chkCheque_CheckedChanged(object sender, EventArgs e)
        {
            // The cheque panel is shown and enabled only while the box is ticked;
            // funValidate_TrainerSalary checks its fields, and btnSave_Click saves them, only in
            // that case.
            if (chkCheque.Checked)
            {
                pnlChequeInfo.Enabled = true;
                pnlChequeInfo.Visible = true;
            }
            else if (chkCheque.Checked == false)
            {
                pnlChequeInfo.Enabled = false;
                pnlChequeInfo.Visible = false;
            }
        }

        /// <summary>
        /// Save Button Press Event
        /// </summary>
        /// <param name="sender">Source</param>
        /// <param name="e">Event Argumnets</param>
        private void btnSave_Click(object sender, EventArgs e)
        {
            // funValidate_TrainerSalary returns true on failure, so saving goes on when it returns
            // false. It checks the payable amount from an earlier Calculate; the call right after
            // recalculates from the current grid and TDS, and an empty payable then means that
            // recalculation failed and nothing is saved.
            if (funValidate_TrainerSalary() == false)
            {
                btnCalculate_Click(null, null);
                if (txtPaybleAmount.Text == "")
                    return;
                // paySear holds column names and payObj the matching values at the same index;
                // index 11, ChequeDate, is filled only for cheque payments, and the last argument
                // to the save and update calls is 11 only in that case.
                Object[] paySear = new object[12];
                Object[] payObj = new object[12];
                paySear[0] = "PayID";
                paySear[1] = "TrainerID";
                paySear[2] = "PaymentDate";
                paySear[3] = "TotalAmount";
                paySear[4] = "TDS";
                paySear[5] = "NetPayment";
                paySear[6] = "Cheque";
                paySear[7] = "ChequeNo";
                paySear[8] = "BankName";
                paySear[9] = "BankAddress";
                paySear[10] = "Remarks";
                if (chkCheque.Checked)
                    paySear[11] = "ChequeDate";
                int MaxPayID = 0;
                // An update keeps the existing PayID; a new payment takes the value from
                // maxID.MaxID as its key.
                if (isupdate)
                    MaxPayID = payID;
                else
                    MaxPayID = maxID.MaxID("StaffPaymentTable", "PayID");
                payObj[0] = MaxPayID;
                payObj[1] = ddlTrainerName.SelectedValue;
                DateTime dateOfPayment = new DateTime();
                DateTime dtChequeDt = new DateTime();
                dateOfPayment = getSettings.getDate_en_us(dtPaymentDate.Value).Date;
                dtChequeDt = getSettings.getDate_en_us(dtChequeDate.Value).Date;
                payObj[2] = dateOfPayment.Date;
                payObj[3] = Convert.ToInt32(txtTotalNetFees.Text);
                // TDS is saved as an amount, which is why funSetFields shows a stored payment in
                // Amount mode.
                payObj[4] = TDS;
                payObj[5] = txtPaybleAmount.Text;
                payObj[10] = txtRemarks.Text.Trim();
                // Without a cheque the cheque fields are stored as empty strings.
                if (chkCheque.Checked == true)
                {
                    payObj[6] = true;
                    payObj[7] = "'" + txtChequeNo.Text + "'";
                    payObj[8] = txtBankName.Text;
                    payObj[9] = txtBranchName.Text;
                    payObj[11] = dtChequeDate.Value.Date;
                }
                else
                {
                    payObj[6] = false;
                    payObj[7] = "";
                    payObj[8] = "";
                    payObj[9] = "";
                }
                string azMsg = "Saved";
                // Updating needs Edit permission and a confirmation; answering No leaves without
                // writing anything.
                if (isupdate)
                {
                    if (!getSettings.bIsEdit_UP)
                    {
                        getSettings.Message_UserPermission("Edit");
                        return;
                    }
                    if (getSettings.Message_Confirmation("Are you sure you want to update payment details?") == System.Windows.Forms.DialogResult.Yes)
                    {
                        if (chkCheque.Checked != true)
                            result = dbSync.UpdateTable("StaffPaymentTable", paySear, payObj, 10);
                        else
                            result = dbSync.UpdateTable("StaffPaymentTable", paySear, payObj, 11);

                        // The extra detail query runs only when the header update succeeded.
                        if (result == 1 && bIsDetailsUpdate)
                            result = dbSync.Myquery(sQueryFromDetails);
                        azMsg = "Updated";

                    }
                    else
                        return;
                }
                else
                {
                    // A new payment needs Add permission.
                    if (!getSettings.bIsAdd_UP)
                    {
                        getSettings.Message_UserPermission("Add");
                        return;
                    }
                    if (chkCheque.Checked != true)
                        result = dbSync.SaveData("StaffPaymentTable", paySear, payObj, 10);
                    else
                        result = dbSync.SaveData("StaffPaymentTable", paySear, payObj, 11);
                }

                // Batch-wise rows are written only after the payment row succeeded; on failure the
                // method stops with the grid still filled.
                if (result == 1)
                {
                    getSettings.Message_Success_Info("Payment " + azMsg + " successfully.");
                    // The new key is kept for Print, because payID is still 0 for a new payment
                    // and the fields are cleared below.
                    PayIDForReceipt = MaxPayID;
                    deleteTypeWiseSalary = false;
                    btnSave.Enabled = false;
                    btnPrint.Enabled = true;
                    setFixedSalary = false;
                }
                else
                    return;

                // One PaymentBatchWise row per grid row that has an amount, with column names and
                // values paired by index as for the payment row.
                Object[] PBWSearch = new object[8];
                Object[] PBWObj = new object[8];
                PBWSearch[0] = "ID";
                PBWSearch[1] = "PayID";
                PBWSearch[2] = "TrainerID";
                PBWSearch[3] = "BatchID";
                PBWSearch[4] = "PaymentType";
                PBWSearch[5] = "Amount";
                PBWSearch[6] = "Months";
                PBWSearch[7] = "Years";
                // With no grid rows, as for a fixed-salary staff member, no batch-wise rows are
                // written; the else branch instead writes this PayID onto the
                // PaymentTypeWise_Fixed row keyed by iTrainerSalId.
                if (dgvSalaryDetails.Rows.Count > 0)
                {
                    int MaxID = 0;
                    for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                    {
                        // An empty amount cell gives "", so rows never calculated are skipped and
                        // get no batch-wise row.
                        string amount = dgvSalaryDetails.Rows[i].Cells["NetFees1"].Value.ToString().Trim();
                        if (amount != "")
                        {
                            if (isupdate)
                            {
                                // In update mode the existing batch-wise row is found by payment,
                                // staff and batch, and its ID is reused so that row is updated.
                                iPaymentBatchId = GetData.getIntergerValue("ID", "PaymentBatchWise", "PayId=" + MaxPayID + " AND TrainerId=" + ddlTrainerName.SelectedValue + " AND BatchId=" + Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells["BatchID1"].FormattedValue));
                                MaxID = iPaymentBatchId;
                            }
                            else
                                MaxID = maxID.MaxID("PaymentBatchWise", "ID");
                            PBWObj[0] = MaxID;
                            PBWObj[1] = MaxPayID;
                            PBWObj[2] = ddlTrainerName.SelectedValue;
                            PBWObj[3] = dgvSalaryDetails.Rows[i].Cells["BatchID1"].Value;
                            // The type text maps to the PaymentType code, the same numbers used as
                            // SalaryTypeID: Fixed Salary 1, Hourly 2, Per Student Per Month 3,
                            // Fixed Salary Plus Commission 4, Course Fees 5, Salary On No Of
                            // Students 6. btnDelete_Click and worker_DoWork_New read these codes
                            // back.
                            if (Convert.ToString(dgvSalaryDetails.Rows[i].Cells["SalaryType1"].Value) == "Fixed Salary")
                            {
                                PBWObj[4] = 1;
                                // Links this staff member's not yet linked type-wise rows to the
                                // batch-wise row through PayBatchWiseID.
                                result = dbSync.Myquery("Update PaymentTypeWise_Fixed Set PayBatchWiseID=" + MaxID + " where TrainerID=" + ddlTrainerName.SelectedValue + " and PayBatchWiseID=0");
                            }
                            else if (Convert.ToString(dgvSalaryDetails.Rows[i].Cells["SalaryType1"].Value) == "Hourly")
                            {
                                PBWObj[4] = 2;
                                result = dbSync.Myquery("Update PaymentTypeWise_Hourly Set PayBatchWiseID=" + MaxID + " where TrainerID=" + ddlTrainerName.SelectedValue + " and PayBatchWiseID=0");
                            }
                            else if (Convert.ToString(dgvSalaryDetails.Rows[i].Cells["SalaryType1"].Value) == "Per Student Per Month")
                            {
                                PBWObj[4] = 3;
                                result = dbSync.Myquery("Update PaymentTypeWise_PerStudPerMonth Set PayBatchWiseID=" + MaxID + " where TrainerID=" + ddlTrainerName.SelectedValue + " and PayBatchWiseID=0");
                            }
                            else if (Convert.ToString(dgvSalaryDetails.Rows[i].Cells["SalaryType1"].Value) == "Fixed Salary Plus Commission")
                            {
                                PBWObj[4] = 4;
                                result = dbSync.Myquery("Update PaymentTypeWise_FixedPlusComm Set PayBatchWiseID=" + MaxID + " where TrainerID=" + ddlTrainerName.SelectedValue + " and PayBatchWiseID=0");
                            }
                            else if (Convert.ToString(dgvSalaryDetails.Rows[i].Cells["SalaryType1"].Value) == "Course Fees")
                            {
                                PBWObj[4] = 5;
                                result = dbSync.Myquery("Update PaymentTypeWise_Course Set PayBatchWiseID=" + MaxID + " where PayBatchWiseID=0");
                            }
                            else if (Convert.ToString(dgvSalaryDetails.Rows[i].Cells["SalaryType1"].Value) == "Salary On No Of Students")
                            {
                                PBWObj[4] = 6;
                                result = dbSync.Myquery("Update PaymentTypeWise_SalarySlab Set PayBatchWiseID=" + MaxID + " where TrainerID=" + ddlTrainerName.SelectedValue + " and PayBatchWiseID=0");
                            }
                            // The amount comes from the grid cell, and month and year from the
                            // salary month picker.
                            PBWObj[5] = dgvSalaryDetails.Rows[i].Cells["NetFees1"].Value;
                            PBWObj[6] = dtpPaymentMonth.Value.Month;
                            PBWObj[7] = dtpPaymentMonth.Value.Year;
                            if (isupdate)
                                result = dbSync.UpdateTable("PaymentBatchWise", PBWSearch, PBWObj, 7);
                            else
                                result = dbSync.SaveData("PaymentBatchWise", PBWSearch, PBWObj, 7);
                        }
                    }
                }
                else
                    result = dbSync.Myquery("UPDATE PaymentTypeWise_Fixed SET PayID=" + MaxPayID + " WHERE TrainerSalId=" + iTrainerSalId);

                // The fields are cleared once the payment row is saved.
                funTrainerSalary_Clear();
                // When editing, the search form's list is refreshed so it shows the changed
                // payment.
                if (isupdate == true)
                {
                    SalarySearch.btnGo_Click(sender, e);
                }
            }
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            // Editing a stored payment closes without touching the database.
            if (isupdate)
                this.Close();
            else if (deleteTypeWiseSalary)
            {
                // Pending rows are removed by type: for each grid row, the row of that type's
                // table whose key is one below maxID.MaxID's result (the value btnSave_Click uses
                // as the next new key) is deleted. Unlike funCancelTrainerPayment, this also
                // covers "Fixed Salary" rows.
                for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                {
                    int maxId = 0;
                    strSalaryType = Convert.ToString(dgvSalaryDetails.Rows[i].Cells[0].Value);
                    if (strSalaryType == "Fixed Salary")
                    {
                        maxId = maxID.MaxID("PaymentTypeWise_Fixed", "TrainerSalID");
                        result = dbSync.deleteQuery("delete * from PaymentTypeWise_Fixed where TrainerSalID=" + (maxId - 1));
                    }
                    else if (strSalaryType == "Hourly")
                    {
                        maxId = maxID.MaxID("PaymentTypeWise_Hourly", "ID");
                        result = dbSync.deleteQuery("delete * from PaymentTypeWise_Hourly where ID=" + (maxId - 1));
                    }
                    else if (strSalaryType == "Per Student Per Month")
                    {
                        maxId = maxID.MaxID("PaymentTypeWise_PerStudPerMonth", "ID");
                        result = dbSync.deleteQuery("delete * from PaymentTypeWise_PerStudPerMonth where ID=" + (maxId - 1));
                    }
                    else if (strSalaryType == "Fixed Salary Plus Commission")
                    {
                        maxId = maxID.MaxID("PaymentTypeWise_FixedPlusComm", "ID");
                        result = dbSync.deleteQuery("delete * from PaymentTypeWise_FixedPlusComm where ID=" + (maxId - 1));
                    }
                    else if (strSalaryType == "Course Fees")
                    {
                        maxId = maxID.MaxID("PaymentTypeWise_Course", "ID");
                        result = dbSync.deleteQuery("delete * from PaymentTypeWise_Course where ID=" + (maxId - 1));
                    }
                    else if (strSalaryType == "Salary On No Of Students")
                    {
                        maxId = maxID.MaxID("PaymentTypeWise_SalarySlab", "ID");
                        result = dbSync.deleteQuery("delete * from PaymentTypeWise_SalarySlab where ID=" + (maxId - 1));
                    }
                }
                // The flags are cleared before closing, so frmTrainerSalary_FormClosed does not
                // ask a second time.
                deleteTypeWiseSalary = false;
                setFixedSalary = false;
            }
            this.Close();
        }
        #endregion

        /// <summary>
        /// Function For Set Fields
        /// </summary>
        /// 
        private void funSetFields()
        {
            // Loads a stored payment for editing; it needs trainerID, payID and payDate set by the
            // caller and the staff list already filled.
            DataSet dsTrainer = new DataSet();
            dsTrainer = GetData.getInfo("Select SalaryType from TrainerDetails where trainerID=" + trainerID, "TrainerDetails");
            int Months = 0;
            int Years = 0;
            // For "Other" staff the grid is rebuilt from the payment's batch-wise rows and the
            // salary month comes from the first of them; for "Fixed" staff the month comes from
            // the PaymentTypeWise_Fixed row and Edit Details is shown.
            if (dsTrainer.Tables[0].Rows[0][0].ToString() == "Other")
            {
                funFillTrainerSalaryDetail_dgv(trainerID);
                DataSet dsMonthYear = GetData.getInfo("Select Months,Years from PaymentBatchWise where PayID=" + payID, "Others");
                if (dsMonthYear.Tables[0].Rows.Count > 0)
                {
                    Months = Convert.ToInt32(dsMonthYear.Tables[0].Rows[0]["Months"]);
                    Years = Convert.ToInt32(dsMonthYear.Tables[0].Rows[0]["Years"]);
                }
            }
            else if (dsTrainer.Tables[0].Rows[0][0].ToString() == "Fixed")
            {
                // Set before the selection below fires the staff selection handler, so that
                // handler does not open the fixed-salary dialog.
                alreadySaveFixedSalary = true;
                btnEditDetails.Visible = true;
                DataSet dsMonthYear = GetData.getInfo("SELECT Months,Years FROM PaymentTypeWise_Fixed WHERE PayId=" + payID, "Fixed");
                if (dsMonthYear.Tables[0].Rows.Count > 0)
                {
                    Months = Convert.ToInt32(dsMonthYear.Tables[0].Rows[0]["Months"]);
                    Years = Convert.ToInt32(dsMonthYear.Tables[0].Rows[0]["Years"]);
                }
            }
            // Selecting by value needs the list SetInstructor filled; the combo is then locked so
            // the payment cannot be moved to another staff member.
            ddlTrainerName.SelectedValue = trainerID;
            ddlTrainerName.Enabled = false;
            btnPrint.Enabled = true;
            btnSave.Text = "Update";
            DataSet ds = new DataSet();
            dtPaymentDate.Value = Convert.ToDateTime(payDate);
            DateTime dtDate = Convert.ToDateTime(payDate);
            // The month picker is set only when both month and year were found; otherwise it keeps
            // its current value.
            if (Months != 0 & Years != 0)
            {
                // The payment date's day is kept but capped at the month's length: a payment on
                // the 31st for a stored February in a non-leap year gives the 28th.
                int iDay = Math.Min(dtPaymentDate.Value.Day, DateTime.DaysInMonth(Years, Months));
                dtpPaymentMonth.Value = new DateTime(Years, Months, iDay);
            }
            // The payment row is fetched by staff, date and PayID; the indexes below follow this
            // SELECT's column order, so 0 is TDS, 1 NetPayment, 2 Cheque and 7 TotalAmount.
            ds = GetData.getInfo("Select TDS,NetPayment,Cheque,ChequeNo,BankName,BankAddress,chequeDate,TotalAmount,Remarks from StaffPaymentTable where TrainerID=" + trainerID + " And PaymentDate=#" + getSettings.get_set_Date_MMddyyyy(dtDate.Date) + "# And PayID=" + payID, "StaffPaymentTable");
            double TDS = Convert.ToDouble(ds.Tables[0].Rows[0][0].ToString());
            // Amount mode is selected before the TDS text is set, since switching modes resets TDS
            // to 0; the stored value is rounded half up, so 1249.5 shows as 1250.
            rdbAmount.Checked = true;
            txtTDS.Text = Convert.ToString(Math.Floor(0.5 + TDS));
            txtPaybleAmount.Text = ds.Tables[0].Rows[0][1].ToString();
            txtTotalNetFees.Text = ds.Tables[0].Rows[0][7].ToString();
            txtRemarks.Text = ds.Tables[0].Rows[0]["Remarks"].ToString();
            // Ticking the cheque box shows the cheque panel through chkCheque_CheckedChanged
            // before its fields are filled.
            if (Convert.ToBoolean(ds.Tables[0].Rows[0][2].ToString()))
            {
                chkCheque.Checked = true;
                txtChequeNo.Text = ds.Tables[0].Rows[0][3].ToString();
                txtBankName.Text = ds.Tables[0].Rows[0][4].ToString();
                txtBranchName.Text = ds.Tables[0].Rows[0][5].ToString();
                DateTime dtcheck = Convert.ToDateTime(ds.Tables[0].Rows[0][6].ToString());
                dtChequeDate.Value = dtcheck;
            }
            // Delete is offered only when the studentDeleteStatus setting allows it.
            if (getSettings.studentDeleteStatus)
            {
                btnDelete.Visible = true;
            }
        }//funSetFields

        /// <summary>
        /// Function To Fill TrainerSalaryDetail DataGridView
        /// </summary>
        private void funFillTrainerSalaryDetail_dgv()
        {
            DataTable SalaryTypeDetails = new DataTable("SalaryTypeDetails");
            SalaryTypeDetails.Columns.Add("SalaryType", System.Type.GetType("System.String"));
            SalaryTypeDetails.Columns.Add("BatchID", System.Type.GetType("System.Int32"));
            SalaryTypeDetails.Columns.Add("BatchName", System.Type.GetType("System.String"));
            SalaryTypeDetails.Columns.Add("NetFees", System.Type.GetType("System.Int32"));
            DataRow dr;
            DataSet ds = new DataSet();
            DataSet ds1 = new DataSet();
            DataSet ds2 = new DataSet();
            if (ddlTrainerName.SelectedIndex > 0)
            {
                DataSet ds4 = new DataSet();
                ds = GetData.getInfo("Select BatchID from SalaryType where TrainerID=" + ddlTrainerName.SelectedValue, "SalaryType");
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    dr = SalaryTypeDetails.NewRow();
                    ds1 = GetData.getInfo("Select nBatchID,BatchName from Batch where nBatchID=" + Convert.ToInt32(ds.Tables[0].Rows[i][0].ToString()), "Batch");
                    dr[1] = ds1.Tables[0].Rows[0][0].ToString();
                    dr[2] = ds1.Tables[0].Rows[0][1].ToString();
                    ds4 = GetData.getInfo("Select SalaryTypeID from SalaryType where BatchID=" + ds.Tables[0].Rows[i][0].ToString(), "TrainerDetails");
                    if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 1)
                    {
                        dr[0] = "Fixed Salary";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 2)
                    {
                        dr[0] = "Hourly";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 3)
                    {
                        dr[0] = "Per Student Per Month";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 4)
                    {
                        dr[0] = "Fixed Salary Plus Commission";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 5)
                    {
                        dr[0] = "Course Fees";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 6)
                    {
                        dr[0] = "Salary On No Of Students";
                    }
                    SalaryTypeDetails.Rows.Add(dr);
                }
                dgvSalaryDetails.DataSource = SalaryTypeDetails;
            }
        }
        /// <summary>
        /// Function To Fill TrainerSalaryDetail DataGridView
        /// </summary>
        /// <param name="trainerID">Trainer Id</param>
        private void funFillTrainerSalaryDetail_dgv(int trainerID)
        {
            // Rebuilds the grid from the stored PaymentBatchWise rows of payID, one row per batch
            // with its type and saved amount.
            designGrid();
            DataTable SalaryTypeDetails = new DataTable("SalaryTypeDetails");
            SalaryTypeDetails.Columns.Add("SalaryType1", System.Type.GetType("System.String"));
            SalaryTypeDetails.Columns.Add("BatchID1", System.Type.GetType("System.Int32"));
            SalaryTypeDetails.Columns.Add("BatchName1", System.Type.GetType("System.String"));
            SalaryTypeDetails.Columns.Add("NetFees1", System.Type.GetType("System.Int32"));
            DataRow dr;
            DataSet ds1 = new DataSet();
            DataSet ds2 = new DataSet();
            DataSet ds4 = new DataSet();
            // Kept in the form-level ds, which other methods also overwrite.
            ds = GetData.getInfo("Select * from PaymentBatchWise where PayID=" + payID, "PaymentBatchWise");
            for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
            {
                // Each pass selects the staff member of the first batch-wise row; the rows are
                // read by position, with index 2 taken as staff, 3 as batch and 5 as amount.
                ddlTrainerName.SelectedValue = ds.Tables[0].Rows[0].ItemArray[2];
                int t = Convert.ToInt32(ds.Tables[0].Rows[0].ItemArray[2]);
                // iPaymentBatchId ends up holding the first batch-wise row's key.
                iPaymentBatchId = Convert.ToInt32(ds.Tables[0].Rows[0]["Id"]);
                if (ddlTrainerName.SelectedIndex > 0)
                {
                    dr = SalaryTypeDetails.NewRow();
                    ds1 = GetData.getInfo("Select nBatchID,BatchName from Batch where nBatchID=" + Convert.ToInt32(ds.Tables[0].Rows[i][3].ToString()), "Batch");
                    dr[1] = ds1.Tables[0].Rows[0][0].ToString();
                    dr[2] = ds1.Tables[0].Rows[0][1].ToString();
                    // The type ID maps to text as in the selection handler, here also with 1 for
                    // "Fixed Salary".
                    ds4 = GetData.getInfo("Select SalaryTypeID from SalaryType where BatchID=" + Convert.ToInt32(ds.Tables[0].Rows[i][3].ToString()), "TrainerDetails");
                    if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 1)
                    {
                        dr[0] = "Fixed Salary";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 2)
                    {
                        dr[0] = "Hourly";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 3)
                    {
                        dr[0] = "Per Student Per Month";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 4)
                    {
                        dr[0] = "Fixed Salary Plus Commission";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 5)
                    {
                        dr[0] = "Course Fees";
                    }
                    else if (Convert.ToInt32(ds4.Tables[0].Rows[0][0].ToString()) == 6)
                    {
                        dr[0] = "Salary On No Of Students";
                    }
                    dr[3] = ds.Tables[0].Rows[i][5].ToString();
                    SalaryTypeDetails.Rows.Add(dr);
                }
                // Rebinding on every pass leaves the grid showing the full table after the last
                // pass; with no batch-wise rows the grid keeps designGrid's empty columns.
                dgvSalaryDetails.DataSource = SalaryTypeDetails;
            }
            // Locks the staff choice and shows Delete when allowed.
            funEnableFields();
        }


        /// <summary>
        /// Function For Enable Fields 
        /// </summary>
        private void funEnableFields()
        {
            ddlTrainerName.Enabled = false;
            txtPaybleAmount.Enabled = false;
            if (getSettings.studentDeleteStatus)
            {
                btnDelete.Visible = true;
            }
        }

        /// <summary>
        /// Function For Validation
        /// </summary>
        /// <returns>bool</returns>
        private bool funValidate_TrainerSalary()
        {
            // Returns true when a check fails, after showing a warning; checks run in order and
            // stop at the first failure: staff chosen, payable amount present and not "0", payment
            // date not before joining, and for cheques the number, bank name and address.
            if (ddlTrainerName.SelectedIndex <= 0)
            {
                getSettings.Message_Warning("Please select trainer name.");
                return true;
            }
            else if (txtPaybleAmount.Text == "")
            {
                getSettings.Message_Warning("Please calculate payable amount.");
                txtPaybleAmount.Focus();
                return true;
            }
            else if (txtPaybleAmount.Text == "0")
            {
                // "0" is refused, which happens for example when the TDS amount equals the whole
                // total.
                getSettings.Message_Warning("Payable amount could not be 0.");
                return true;
            }
            else if (GetData.IsPriorJoining(dtPaymentDate.Value.Date, Convert.ToInt32(ddlTrainerName.SelectedValue), ddlTrainerName.Text, "Unable to pay", false))
            {
                dtPaymentDate.Focus();
                return true;
            }
            else
            {
                if (chkCheque.Checked)
                {
                    if (txtChequeNo.Text == "")
                    {
                        getSettings.Message_Warning("Please enter cheque no.");
                        txtChequeNo.Focus();
                        return true;
                    }
                    int iChequeNo;
                    // The cheque number must parse as a nonzero integer and be exactly six
                    // characters: "012345" passes, "000000" fails as zero and "12345" fails on
                    // length.
                    if (!int.TryParse(txtChequeNo.Text, out iChequeNo) || iChequeNo == 0 | txtChequeNo.Text.Length != 6)
                    {
                        getSettings.Message_Warning("Invalid cheque no.");
                        txtChequeNo.Focus();
                        return true;
                    }
                    if (txtBankName.Text == "")
                    {
                        getSettings.Message_Warning("Please enter bank name.");
                        txtBankName.Focus();
                        return true;
                    }
                    if (txtBranchName.Text == "")
                    {
                        getSettings.Message_Warning("Please enter bank address.");
                        txtBranchName.Focus();
                        return true;
                    }
                }
                return false;
            }
        }
        private void btnDelete_Click(object sender, EventArgs e)
        {

            // Needs Delete permission.
            if (getSettings.bIsDelete_UP == false)
            {
                getSettings.Message_UserPermission("Delete");
                return;
            }
            if (getSettings.Message_Confirmation("Are you sure you want to delete payment details?") == System.Windows.Forms.DialogResult.Yes)
            {
                // The payment row goes first; its child rows are removed only if that delete
                // reports success.
                result = dbSync.deleteQuery("Delete * from StaffPaymentTable where PayID=" + payID);
                if (result == 1)
                {
                    ds = GetData.getInfo("Select PaymentType,ID from PaymentBatchWise where PayID=" + payID, "PaymentBatchWise");
                    // A payment with batch-wise rows is an "Other" payment and is cleared through
                    // them; without any it is a fixed-salary payment, whose PaymentTypeWise_Fixed
                    // row carries the PayID directly.
                    if (ds.Tables[0].Rows.Count > 0)
                    {
                        // The type-wise table to clear is chosen from each batch-wise row's
                        // PaymentType and ID.
                        for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                        {
                            if (ds.Tables[0].Rows[i][0].ToString() == "1")
                            {
                                result = dbSync.deleteQuery("Delete * from PaymentTypeWise_Fixed where PayBatchWiseID=" + Convert.ToInt32(ds.Tables[0].Rows[i][1].ToString()));
                            }
                            else if (ds.Tables[0].Rows[i][0].ToString() == "2")
                            {
                                result = dbSync.deleteQuery("Delete * from PaymentTypeWise_Hourly where PayBatchWiseID=" + Convert.ToInt32(ds.Tables[0].Rows[i][1].ToString()));
                            }
                            else if (ds.Tables[0].Rows[i][0].ToString() == "3")
                            {
                                result = dbSync.deleteQuery("Delete * from PaymentTypeWise_PerStudPerMonth where PayBatchWiseID=" + Convert.ToInt32(ds.Tables[0].Rows[i][1].ToString()));
                            }
                            else if (ds.Tables[0].Rows[i][0].ToString() == "4")
                            {
                                result = dbSync.deleteQuery("Delete * from PaymentTypeWise_FixedPlusComm where PayBatchWiseID=" + Convert.ToInt32(ds.Tables[0].Rows[i][1].ToString()));
                            }
                            else if (ds.Tables[0].Rows[i][0].ToString() == "5")
                            {
                                result = dbSync.deleteQuery("Delete * from PaymentTypeWise_Course where PayBatchWiseID=" + Convert.ToInt32(ds.Tables[0].Rows[i][1].ToString()));
                            }
                            else if (ds.Tables[0].Rows[i][0].ToString() == "6")
                            {
                                result = dbSync.deleteQuery("Delete * from PaymentTypeWise_SalarySlab where PayBatchWiseID=" + Convert.ToInt32(ds.Tables[0].Rows[i][1].ToString()));
                            }
                        }
                        // The batch-wise rows are removed once the loop has used their IDs.
                        result = dbSync.deleteQuery("Delete * from PaymentBatchWise where PayID=" + payID);
                    }
                    else
                    {
                        result = dbSync.deleteQuery("Delete * from PaymentTypeWise_Fixed WHERE PayID=" + payID);
                    }

                    // The success message depends on the outcome of the last delete only.
                    if (result == 1)
                    {
                        getSettings.Message_Success_Info("Staff payment deleted successfully.");
                        // Static flag on the search form, set after a successful delete.
                        frmSalarySearch.iSUpdate = true;
                        funTrainerSalary_Clear();
                    }
                }
            }
            // The search list is refreshed and the form closed whether or not the delete was
            // confirmed.
            SalarySearch.btnGo_Click(sender, e);
            this.Close();
        }
        private void funTrainerSalary_Clear()
        {            
            // Clears amounts, cheque fields and remarks after a save or delete, but keeps the
            // staff selection, the dates and PayIDForReceipt, so Print still works on the saved
            // payment.
            dgvSalaryDetails.DataSource = null;
            txtTDS.Text = "0";
            txtPaybleAmount.Text = "0";
            txtChequeNo.Clear();
            txtBankName.Clear();
            txtBranchName.Clear();
            txtTotalNetFees.Clear();
            dtChequeDate.Value = DateTime.Today;
            txtRemarks.Clear();
        }//funTrainerSalary_Clear

        private void txtTDS_KeyPress(object sender, KeyPressEventArgs e)
        {
            // In amount mode a '.' keystroke is swallowed; percent mode allows decimals such as
            // 12.5.
            if (rdbAmount.Checked)
            {
                if (e.KeyChar == '.')
                {
                    e.Handled = true;

                }
            }
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            if (getSettings.bIsPrint_UP == false)
            {
                getSettings.Message_UserPermission("Print");
                return;
            }

            // The worker builds the report off the UI thread while the modal progress dialog
            // blocks input; RunWorkerCompleted runs on the UI thread, closes the dialog and shows
            // the report.
            process = new processing();
            // The slip is for the currently selected staff member, which also replaces trainerID.
            trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
            TrainerName = ddlTrainerName.Text;
            int month = dtPaymentDate.Value.Month;
            int year = dtPaymentDate.Value.Year;
            // The month before the payment date's month: a payment in March gives a start of 1
            // February, and 31 March minus one month gives an end of 28 or 29 February, since
            // AddMonths clamps the day.
            dtStartDate = new DateTime(year, month, 1);
            dtStartDate = dtStartDate.AddMonths(-1);
            int days = DateTime.DaysInMonth(year, month);            
            dtEndDate = new DateTime(year, month, days);
            dtEndDate = dtEndDate.AddMonths(-1);
            // Tables from an earlier print are removed, since the worker appends to repds.
            repds.Tables.Clear();
            // The report form is created here on the UI thread with the MDI parent; the worker
            // only sets its report.
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;            
            worker = new BackgroundWorker();
            worker.DoWork += new DoWorkEventHandler(worker_DoWork_New);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted);
            worker.RunWorkerAsync();
            process.ShowDialog();
            
        }

        private void worker_DoWork(object sender, DoWorkEventArgs e)
        {
            strPaymentType = "";
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            if (PayIDForReceipt > 0 & payID == 0)
                payID = PayIDForReceipt;
            ds = GetData.getInfo("Select PayID,PaymentDate,TotalAmount,TDS,NetPayment,Cheque,ChequeNo,BankName,BankAddress,ChequeDate from StaffPaymentTable where PayID=" + payID, "StaffPaymentTable");
            repds.Tables.Add(ds.Tables[0].Copy());
            if (ds.Tables[0].Rows.Count > 0)
            {
                ds = GetData.getInfo("Select * from PaymentBatchWise where PayID=" + Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString()), "PaymentBatchWise");
                if (ds.Tables[0].Rows.Count > 0)
                {
                    for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                    {
                        if (Convert.ToInt32(ds.Tables[0].Rows[i]["PaymentType"].ToString()) == 1)
                        {
                            strPaymentType += "Fixed Salary ,";
                        }
                        else if (Convert.ToInt32(ds.Tables[0].Rows[i]["PaymentType"].ToString()) == 2)
                        {
                            strPaymentType += "Hourly ,";
                        }
                        else if (Convert.ToInt32(ds.Tables[0].Rows[i]["PaymentType"].ToString()) == 3)
                        {
                            strPaymentType += "Per Student Per Month ,";
                        }
                        else if (Convert.ToInt32(ds.Tables[0].Rows[i]["PaymentType"].ToString()) == 4)
                        {
                            strPaymentType += "Fixed Salary Plus Commission ,";
                        }
                        else if (Convert.ToInt32(ds.Tables[0].Rows[i]["PaymentType"].ToString()) == 5)
                        {
                            strPaymentType += "Course Fees ,";
                        }
                        else if (Convert.ToInt32(ds.Tables[0].Rows[i]["PaymentType"].ToString()) == 6)
                        {
                            strPaymentType += "Salary On No. Of Student ,";
                        }
                    }
                }
                else
                {
                    strPaymentType += "Fixed Salary ,";
                }
            }
            ds = GetData.getInfo("Select trainerID,F_Name,L_Name from TrainerDetails where trainerID=" + trainerID, "TrainerDetails");
            repds.Tables.Add(ds.Tables[0].Copy());
            VELLENO.Reports.RptReports.StaffMonthlySalarySlip rptRecipt = new VELLENO.Reports.RptReports.StaffMonthlySalarySlip();
            rptRecipt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            obj.studReceipt.paramNames = new object[3];
            obj.studReceipt.paramValues = new object[3];
            obj.studReceipt.paramNames[0] = "StartDate";
            obj.studReceipt.paramValues[0] = dtStartDate;
            obj.studReceipt.paramNames[1] = "EndDate";
            obj.studReceipt.paramValues[1] = dtEndDate;
            obj.studReceipt.paramNames[2] = "PaymentType";
            obj.studReceipt.paramValues[2] = strPaymentType.TrimEnd(',');
            rptRecipt.SetDataSource(repds);
            obj.studReceipt.crystalReport = rptRecipt;
        }


        private void worker_DoWork_New(object sender, DoWorkEventArgs e)
        {
            // Runs on the worker thread. The Configuration table is added to repds first, then the
            // result of one joined query.
            strPaymentType = "";
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            // After a save in this session, the newly saved payment is the one printed.
            if (PayIDForReceipt > 0)
                payID = PayIDForReceipt;
            string SalaryType = "";
            string paymentType = "Fixed";
            // A payment with PaymentBatchWise rows is printed with the "Others" layout, one
            // without them with the fixed layout.
            ds = GetData.getInfo("Select * from PaymentBatchWise where PayID=" + payID, "PaymentBatchWise");
            if (ds.Tables[0].Rows.Count > 0)
                paymentType =  "Others";
            if (paymentType == "Others")
            {
                // One result row per batch-wise row, carrying the payment header, staff name,
                // batch name, amount and month; the fixed salary structure is left-joined, so its
                // columns may be empty.
                SalaryType = "SELECT spt.PayID, spt.TrainerID, td.F_Name, td.M_Name, td.L_Name, td.RegistrationNo, spt.PaymentDate, spt.TotalAmount, spt.TDS, spt.NetPayment, spt.Cheque, spt.ChequeNo, spt.BankName, spt.BankAddress,"
                          + " spt.ChequeDate, spt.Remarks, pbw.PaymentType, b.BatchName, pbw.Amount, pbw.Months, pbw.Years, tfs.basicSalary, tfs.HRA, tfs.CCA, tfs.Conveyance, tfs.splAllowance, tfs.TotalPayment"
                          + " FROM (((StaffPaymentTable AS spt INNER JOIN PaymentBatchWise AS pbw ON spt.PayID = pbw.PayID)"
                          + " INNER JOIN TrainerDetails AS td ON (pbw.TrainerID = td.TrainerID) AND (spt.TrainerID = td.TrainerID))"
                          + " INNER JOIN Batch AS b ON pbw.BatchID = b.nBatchID)"
                          + " LEFT JOIN TrainerFixedSalary AS tfs ON td.TrainerID = tfs.trainerID WHERE spt.PayId=" + payID;
            }
            else
            {
                // Joins the payment with its PaymentTypeWise_Fixed row and the staff member's
                // fixed salary structure, all by inner joins, so the result is empty if any of
                // them is missing; PaymentType is the constant 0.
                SalaryType = "SELECT spt.PayID, spt.TrainerID, td.F_Name, td.M_Name, td.L_Name, td.RegistrationNo, spt.PaymentDate, spt.TotalAmount, spt.TDS, spt.NetPayment, spt.Cheque, spt.ChequeNo, spt.BankName, spt.BankAddress,"
                + " spt.ChequeDate, spt.Remarks, 0 AS PaymentType, pf.TrainerSalID, pf.Months, pf.Years, pf.PaybleAmt, pf.AdvSalary, pf.AbsentDed, pf.PT, pf.PF, pf.ESIC, pf.MobileExp, pf.NetTotal, tfs.basicSalary, tfs.HRA, tfs.CCA,"
                + " tfs.Conveyance, tfs.splAllowance, tfs.TotalPayment FROM ((StaffPaymentTable AS spt INNER JOIN PaymentTypeWise_Fixed AS pf ON spt.PayID = pf.PayId) INNER JOIN TrainerDetails AS td ON spt.TrainerID = td.TrainerID) "
                + "INNER JOIN TrainerFixedSalary AS tfs ON td.TrainerID = tfs.trainerID WHERE spt.PayId=" + payID;
            }
            ds = GetData.getInfo(SalaryType, "Staff_Salary");
            repds.Tables.Add(ds.Tables[0].Copy());
            // Both report objects are created, but only the one matching paymentType is bound and
            // handed to the report form.
            VELLENO.Reports.RptReports.rptStaffReceipt_Fixed rptRecipt_Fixed = new VELLENO.Reports.RptReports.rptStaffReceipt_Fixed();
            VELLENO.Reports.RptReports.rptStaffReceipt_Others rptRecipt_Other = new VELLENO.Reports.RptReports.rptStaffReceipt_Others();
            if (paymentType == "Others")
            {
                // The report's Images table gets the logo table before the main data source is
                // set.
                rptRecipt_Other.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                rptRecipt_Other.SetDataSource(repds);
                obj.studReceipt.crystalReport = rptRecipt_Other;
            }
            else
            {
                rptRecipt_Fixed.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
                rptRecipt_Fixed.SetDataSource(repds);
                obj.studReceipt.crystalReport = rptRecipt_Fixed;
            }
        }

        private void worker_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            // Runs on the UI thread; closing the progress dialog lets btnPrint_Click return. An
            // exception thrown in the worker arrives as e.Error and is shown as a warning instead
            // of the report.
            process.Close();
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
                return;
            }
            obj.studReceipt.Show();
        }

        private void dtPaymentDate_ValueChanged(object sender, EventArgs e)
        {
            
        }

        private void frmTrainerSalary_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Same prompt as when changing staff: Yes recalculates and then saves, No deletes the
            // pending rows.
            if (deleteTypeWiseSalary)
            {
                if (getSettings.Message_WarningConfirmation("Salary for selected trainer is not saved successfully. Do you want to Save?") == DialogResult.Yes)
                {
                    btnCalculate_Click(sender, e);
                    btnSave_Click(sender, e);
                    ddlTrainerName.Focus();
                    deleteTypeWiseSalary = false;
                    GlobalClass.showNextForm = false;
                    return;
                }
                else
                {
                    funCancelTrainerPayment();
                    deleteTypeWiseSalary = false;
                }
            }
        }

        public void funSaveData()
        {
            // For pending rows, Yes clears GlobalClass.showNextForm and returns with the rows
            // still pending; No deletes them and clears the flag.
            if (deleteTypeWiseSalary)
            {
                if (getSettings.Message_WarningConfirmation("Salary for selected trainer is not saved successfully. Do you want to Save?") == DialogResult.Yes)
                {
                    GlobalClass.showNextForm = false;
                    return;
                }
                else
                {
                    funCancelTrainerPayment();
                    deleteTypeWiseSalary = false;
                }
            }
        }
        private void funCancelTrainerPayment()
        {
            // For each grid row's type, deletes the row of that type's table whose key is one
            // below maxID.MaxID's result, the value used as the next new key. The fixed-salary row
            // is removed only when setFixedSalary is set, since "Fixed Salary" grid rows have no
            // branch here.
            for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
            {
                int maxId = 0;
                strSalaryType = Convert.ToString(dgvSalaryDetails.Rows[i].Cells[0].Value);
                if (strSalaryType == "Hourly")
                {
                    maxId = maxID.MaxID("PaymentTypeWise_Hourly", "ID");
                    result = dbSync.deleteQuery("delete * from PaymentTypeWise_Hourly where ID=" + (maxId - 1));
                }
                else if (strSalaryType == "Per Student Per Month")
                {
                    maxId = maxID.MaxID("PaymentTypeWise_PerStudPerMonth", "ID");
                    result = dbSync.deleteQuery("delete * from PaymentTypeWise_PerStudPerMonth where ID=" + (maxId - 1));
                }
                else if (strSalaryType == "Fixed Salary Plus Commission")
                {
                    maxId = maxID.MaxID("PaymentTypeWise_FixedPlusComm", "ID");
                    result = dbSync.deleteQuery("delete * from PaymentTypeWise_FixedPlusComm where ID=" + (maxId - 1));
                }
                else if (strSalaryType == "Course Fees")
                {
                    maxId = maxID.MaxID("PaymentTypeWise_Course", "ID");
                    result = dbSync.deleteQuery("delete * from PaymentTypeWise_Course where ID=" + (maxId - 1));
                }
                else if (strSalaryType == "Salary On No Of Students")
                {
                    maxId = maxID.MaxID("PaymentTypeWise_SalarySlab", "ID");
                    result = dbSync.deleteQuery("delete * from PaymentTypeWise_SalarySlab where ID=" + (maxId - 1));
                }
            }
            if (setFixedSalary)
            {
                int maxId = 0;
                maxId = maxID.MaxID("PaymentTypeWise_Fixed", "TrainerSalID");
                result = dbSync.deleteQuery("delete * from PaymentTypeWise_Fixed where TrainerSalID=" + (maxId - 1));
                setFixedSalary = false;
            }
        }

        private void funSetMonthName(System.Data.DataSet ds)
        {
            int MonthNo = Convert.ToInt32(ds.Tables[0].Rows[0][2].ToString());
            if (MonthNo == 1)
            {
                strMonthName = "Jan";
            }
            else if (MonthNo == 2)
            {
                strMonthName = "Feb";
            }
            else if (MonthNo == 3)
            {
                strMonthName = "Mar";
            }
            else if (MonthNo == 4)
            {
                strMonthName = "Apr";
            }
            else if (MonthNo == 5)
            {
                strMonthName = "May";
            }
            else if (MonthNo == 6)
            {
                strMonthName = "Jun";
            }
            else if (MonthNo == 7)
            {
                strMonthName = "Jul";
            }
            else if (MonthNo == 8)
            {
                strMonthName = "Aug";
            }
            else if (MonthNo == 9)
            {
                strMonthName = "Sep";
            }
            else if (MonthNo == 10)
            {
                strMonthName = "Oct";
            }
            else if (MonthNo == 11)
            {
                strMonthName = "Nov";
            }
            else if (MonthNo == 12)
            {
                strMonthName = "Dec";
            }
        }


        private void btnTMasterReprt_Click(object sender, EventArgs e)
        {
            // Same worker pattern as Print, using worker_DoWork1 and its own completed handler;
            // the button starts hidden.
            process = new processing();
            obj.studReceipt = new VELLENO.Reports.ReportsForm.frmStdRecipt();
            obj.studReceipt.MdiParent = this.MdiParent;
            ds = new DataSet();
            repds.Tables.Clear();
            worker = new BackgroundWorker();
            worker.DoWork += new DoWorkEventHandler(worker_DoWork1);
            worker.RunWorkerCompleted += new RunWorkerCompletedEventHandler(worker_RunWorkerCompleted1);
            worker.RunWorkerAsync();
            process.ShowDialog();
        }

        private void worker_DoWork1(object sender, DoWorkEventArgs e)
        {
            ds = GetData.GetDataAsOut("Configuration");
            repds.Tables.Add(ds.Tables[0].Copy());
            // Prints the most recent payment, the one keyed one below maxID.MaxID's result,
            // whatever is currently selected.
            int payIDMax = maxID.MaxID("StaffPaymentTable", "PayID") - 1;
            // If any lookup here returns no rows, indexing Rows[0] throws and the exception
            // reaches worker_RunWorkerCompleted1 as e.Error.
            ds = GetData.getInfo("Select * from StaffPaymentTable where PayID=" + payIDMax, "StaffPaymentTable");
            // The payment row is read by position: column 1 is taken as the staff key and column 0
            // as the PayID.
            int TrainerID = Convert.ToInt32(ds.Tables[0].Rows[0][1].ToString());
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("Select * from PaymentBatchWise where PayID=" + Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString()), "PaymentBatchWise");
            repds.Tables.Add(ds.Tables[0].Copy());
            // The fixed-salary rows fetched are those linked to the first batch-wise row.
            ds = GetData.getInfo("Select * from PaymentTypeWise_Fixed where PayBatchWiseID=" + Convert.ToInt32(ds.Tables[0].Rows[0][0].ToString()), "PaymentTypeWise_Fixed");
            repds.Tables.Add(ds.Tables[0].Copy());
            ds = GetData.getInfo("Select * from TrainerFixedSalary where trainerID=" + TrainerID, "TrainerFixedSalary");
            repds.Tables.Add(ds.Tables[0].Copy());
            // At this point ds holds the TrainerFixedSalary rows, and their column 1 is read as
            // the staff key.
            ds = GetData.getInfo("Select trainerID,F_Name,L_Name,City,EmployeeNo from TrainerDetails where trainerid=" + Convert.ToInt32(ds.Tables[0].Rows[0][1].ToString()), "TrainerDetails");
            repds.Tables.Add(ds.Tables[0].Copy());
            VELLENO.Reports.RptReports.TrainerSalarySlip rptRecipt = new VELLENO.Reports.RptReports.TrainerSalarySlip();
            rptRecipt.Database.Tables["Images"].SetDataSource(GetLogo.ImageTable());
            rptRecipt.SetDataSource(repds);
            obj.studReceipt.crystalReport = rptRecipt;
        }

        private void worker_RunWorkerCompleted1(object sender, RunWorkerCompletedEventArgs e)
        {
            // Same as the print completion handler: closes the progress dialog, then shows either
            // the error or the report.
            process.Close();
            if (e.Error != null)
            {
                getSettings.Message_Warning(e.Error.Message);
                return;
            }
            obj.studReceipt.Show();
        }

        private void dtPaymentDate_Leave(object sender, EventArgs e)
        {
            // Only the first failing rule is applied: a future payment date goes back to today, a
            // salary month later than the payment date becomes the month before it, and a date
            // before the staff member joined goes back to today.
            if (dtPaymentDate.Value > DateTime.Today)
            {
                dtPaymentDate.Focus();
                dtPaymentDate.Value = DateTime.Today;
            }
            else if (dtpPaymentMonth.Value > dtPaymentDate.Value)
            {
                dtpPaymentMonth.Focus();
                dtpPaymentMonth.Value = dtPaymentDate.Value.AddMonths(-1);
            }
            else if (GetData.IsPriorJoining(dtPaymentDate.Value.Date, Convert.ToInt32(ddlTrainerName.SelectedValue), ddlTrainerName.Text, "Unable to pay", false))
            {
                dtPaymentDate.Value = DateTime.Today;
                dtPaymentDate.Focus();
            }

        }

        private void btnEditDetails_Click(object sender, EventArgs e)
        {
            // Needs Edit permission, and acts only when a staff member is selected.
            if (!getSettings.bIsEdit_UP)
            {
                getSettings.Message_UserPermission("Edit");
                return;
            }
            else if (ddlTrainerName.SelectedIndex > 0)
            {
                DataSet dsTrainer = new DataSet();
                dsTrainer = GetData.getInfo("Select SalaryType from TrainerDetails where TrainerID=" + Convert.ToInt32(ddlTrainerName.SelectedValue) + "", "TrainerDetails");
                if (dsTrainer.Tables[0].Rows[0][0].ToString() == "Other")
                {
                    if (isupdate)
                    {
                        strSalaryType = Convert.ToString(dgvSalaryDetails.Rows[0].Cells[0].Value);
                        batchID = Convert.ToInt32(dgvSalaryDetails.Rows[0].Cells[1].Value);
                        strBatchName = Convert.ToString(dgvSalaryDetails.Rows[0].Cells[2].Value);
                        TotalNetFees = 0;

                        if (strSalaryType == "Fixed Salary Plus Commission")
                        {
                            return;
                        }
                    }
                }
                else if (dsTrainer.Tables[0].Rows[0][0].ToString() == "Fixed")
                {
                    // For a stored fixed-salary payment the dialog opens in update mode with the
                    // PayID; on OK the total is taken from netFees, the payable recalculated, and
                    // Edit Details and Print are disabled until the next save.
                    if (isupdate)
                    {
                        TrainerFixedSalary form = new TrainerFixedSalary();
                        form.trainerID = Convert.ToInt32(ddlTrainerName.SelectedValue);
                        form.strTrainerName = ddlTrainerName.Text;
                        form.strBatchName = strBatchName;
                        form.monthNo = dtpPaymentMonth.Value.Month;
                        form.yearNo = dtpPaymentMonth.Value.Year;
                        form.batchID = batchID;
                        form.isUpdate = true;
                        form.iPayId = payID;
                        if (DialogResult.OK == form.ShowDialog())
                        {
                            grpbSalaryDetails.Enabled = false;
                            txtTotalNetFees.Text = netFees.ToString();
                            // A fixed-salary staff member has no grid rows, so btnCalculate_Click
                            // keeps this total and subtracts the TDS shown.
                            btnCalculate_Click(null,null);
                            btnEditDetails.Enabled = false;
                            btnPrint.Enabled = false;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Handling the event, even with an empty body, stops DataGridView from showing its default
        /// error dialog when a cell value fails to convert.
        /// </summary>
        private void dgvSalaryDetails_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {

        }

        

        private void dgvSalaryDetails_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
        {
            // Attaches the digit filter to the editing text box; the other columns are read-only
            // or buttons, so only amount cells reach this point.
            e.Control.KeyPress += new KeyPressEventHandler(Control_KeyPress);
        }
        private void Control_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Lets through digits, control keys such as Backspace, and separator characters such
            // as a space; anything else, such as '-' or '.', is swallowed.
            e.Handled = !(char.IsDigit(e.KeyChar) || char.IsControl(e.KeyChar) || char.IsSeparator(e.KeyChar));
        }

        /// <summary>
        /// Function To Calculate Sum of Amounts In Grid
        /// </summary>
        private void CalculateGrid()
        {
            // Does nothing without the amount column or without rows, leaving the current total;
            // otherwise blank amounts are skipped, so 1500, blank and 2500 give 4000.
            if (dgvSalaryDetails.Columns.Contains("NetFees1"))
            {
                if (dgvSalaryDetails.Rows.Count>0)
                {
                    int sum = 0;
                    for (int i = 0; i < dgvSalaryDetails.Rows.Count; i++)
                    {
                        if (!String.IsNullOrEmpty(dgvSalaryDetails.Rows[i].Cells["NetFees1"].FormattedValue.ToString().Trim()))
                            sum += Convert.ToInt32(dgvSalaryDetails.Rows[i].Cells["NetFees1"].FormattedValue);
                    }
                    txtTotalNetFees.Text = sum.ToString();
                }
            }
        }

        private void dtpPaymentMonth_Leave(object sender, EventArgs e)
        {
            // A salary month after the payment date, or before the staff member joined, is reset
            // to the payment date itself and bPayMonthWar is set; the staff selection handler
            // calls this directly with null arguments and reads that flag.
            if (dtpPaymentMonth.Value > dtPaymentDate.Value || GetData.IsPriorJoining(dtpPaymentMonth.Value.Date, Convert.ToInt32(ddlTrainerName.SelectedValue), ddlTrainerName.Text.Trim(), "Unable to pay", true))
            {
                dtpPaymentMonth.Focus();
                dtpPaymentMonth.Value = dtPaymentDate.Value;
                bPayMonthWar = true;
            }
            else
                bPayMonthWar = false;
        }    
    }
}
