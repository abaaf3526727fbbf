/*
 * Lets the user add, edit and delete expense records and shows them all in a grid, newest date
 * first. Load fills the expense-type combo, resets the inputs and loads the grid. A grid row click
 * copies that row into the inputs and sets isExpenseUpdate and ExpenseID, which decide whether
 * Save writes an insert or an update and which row Delete removes. After every successful save or
 * delete the inputs are reset and the grid is reloaded from the database.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;

namespace VELLENO.Forms
{
    public partial class frmExpenses : Form
    {
        /// <summary>
        /// True after a grid row is clicked, so Save issues an UPDATE for ExpenseID; clearexpenses
        /// sets it back to false so Save inserts.
        /// </summary>
        bool isExpenseUpdate = false;
        /// <summary>
        /// ID of the row loaded from the grid; 0 means no row is selected, and Delete does nothing
        /// in that state.
        /// </summary>
        int ExpenseID = 0;
        bool popMonthlyPayLst = false;

        VELLENO.Class.DataSync dbsync = new VELLENO.Class.DataSync();
        VELLENO.Class.clsGetData GetData=new VELLENO.Class.clsGetData();
        Class.Validation val = new Class.Validation();
        public frmExpenses()
        {
            InitializeComponent();
        }
        

        private void frmExpenses_Resize(object sender, System.EventArgs e)
        {
            val.SetFrmSize(this);
        }

        private void frmExpenses_Load(object sender, EventArgs e)
        {
            dtExpenseDate.Format = DateTimePickerFormat.Custom;
            dtExpenseDate.CustomFormat = Class.getSettings.s_sDateFormat;
            // The combo must be filled before clearexpenses runs, because setting SelectedIndex to
            // 0 on an empty combo throws.
            GetData.Fillcombo(cmbExpenses, "ExpenseTypes", "Type", "ID", true, "Type");
            clearexpenses();
            fillExpensesGrid();
            popMonthlyPayLst = false;
            Class.getSettings.UserPermission((int)Class.FormID.Expenses);
        }

        /// <summary>
        /// Puts the form back into "new expense" mode. Save treats index 0 of the combo as "no type
        /// chosen", so resetting to it forces a fresh choice.
        /// </summary>
        private void clearexpenses()
        {
            cmbExpenses.SelectedIndex = 0;
            dtExpenseDate.Value = DateTime.Now.Date;
            txtExpenseAmount.Text = "";
            txtExpensesRemarks.Text = "";
            cmbSaveExpense.Text = "Save";
            ExpenseID = 0;
            btnDeleteExpense.Enabled = false;
            isExpenseUpdate = false;
        }

        /// <summary>
        /// Reloads every expense joined to its type name. The column order of the query is fixed: 0
        /// expense ID, 1 type ID, 2 type name, 3 amount, 4 date, 5 remarks. grdExpenses_CellClick
        /// reads cells by these indexes, so reordering the SELECT breaks it.
        /// </summary>
        private void fillExpensesGrid()
        {
            DataGridViewCellStyle dtcelstyle = new DataGridViewCellStyle();
            dtcelstyle.Format = Class.getSettings.s_sDateFormat;
            System.Data.DataSet ds = new System.Data.DataSet();

            ds = GetData.getInfo("select e.ID,et.ID, et.Type,e.Amount,e.ExpenseDate, e.Remarks from Expenses e inner join ExpenseTypes et on e.ExpenseTypeID=et.ID", "Expenses");
            // Unbound first: Mono's grid drops the old columns against the new DataSet's own list and throws.
            grdExpenses.DataSource = null;
            grdExpenses.DataSource = ds;
            // DataTable.ToString returns the table name, here "Expenses", which binds the grid to
            // that table.
            grdExpenses.DataMember = ds.Tables[0].ToString();
            // Both ID columns stay in the row for the click handler but are hidden from the user.
            grdExpenses.Columns[0].Visible = false;
            grdExpenses.Columns[1].Visible = false;
            grdExpenses.Columns[2].HeaderText = "Expense Type";
            grdExpenses.Columns[4].HeaderText = "Expense Date";
            grdExpenses.Columns[4].DefaultCellStyle = dtcelstyle;
            grdExpenses.Sort(this.grdExpenses.Columns[4], ListSortDirection.Descending);
        }

        /// <summary>
        /// Checks, in order, that a type is chosen, the date is not after today and the amount is
        /// present and numeric. The first failing check shows its warning and stops.
        /// </summary>
        private void cmbSaveExpense_Click(object sender, EventArgs e)
        {
            string sMsg = "";
            decimal Mrp = 0;
            if (cmbExpenses.SelectedIndex > 0)
            {
                if (dtExpenseDate.Value.Date <= DateTime.Now.Date)
                {
                    if (txtExpenseAmount.Text != "")
                    {
                        if (!decimal.TryParse(txtExpenseAmount.Text, out Mrp))
                        {
                            Class.getSettings.Message_Warning("Please enter valid amount.");
                            txtExpenseAmount.Focus();
                            txtExpenseAmount.SelectAll();
                        }
                        else
                        {
                            string sRemarks = txtExpensesRemarks.Text;
                            // Single quotes are doubled so remarks such as O'Brien don't end the
                            // SQL string literal.
                            if (txtExpensesRemarks.Text != "")
                                sRemarks = txtExpensesRemarks.Text.Replace("'", "''");
                            // Rounding uses the default to-even rule on midpoints, so 12.345 is
                            // stored as 12.34 and 12.355 as 12.36.
                            Mrp = Math.Round(Mrp, 2);
                            int i = 0;
                            if (!isExpenseUpdate)
                            {
                                if (!Class.getSettings.bIsAdd_UP) { Class.getSettings.Message_UserPermission("Add"); return; }
                                // The date is sent as a month-day-year literal between # signs;
                                // the amount goes in quotes with the current culture's ToString.
                                i = dbsync.Myquery("insert into Expenses(ExpenseTypeID,Amount,ExpenseDate,UserID,Remarks) values(" +
                                    cmbExpenses.SelectedValue + ",'" + Mrp.ToString() + "'" + ",#" + Class.getSettings.get_set_Date_MMddyyyy(dtExpenseDate.Value.Date) + "#,"+
                                    Class.getSettings.currentuserID+",'"+sRemarks.Trim()+"')");
                                sMsg = "Expense data saved successfully.";
                            }
                            else
                            {
                                if (!Class.getSettings.bIsEdit_UP) { Class.getSettings.Message_UserPermission("Edit"); return; }
                                i = dbsync.Myquery("update Expenses set ExpenseTypeID = "+cmbExpenses.SelectedValue+",Amount='"+ Mrp.ToString() + "',ExpenseDate=#" + 
                                    Class.getSettings.get_set_Date_MMddyyyy(dtExpenseDate.Value.Date) + "#,UserID="+Class.getSettings.currentuserID+",Remarks='"+
                                    sRemarks.Trim()+"' where ID = "+ ExpenseID);
                                sMsg = "Expense data updated successfully.";
                            }
                            // Success counts only when exactly one row changed. Any other count
                            // leaves the inputs and the grid unchanged and shows no message.
                            if (i == 1)
                            {
                                Class.getSettings.Message_Success_Info(sMsg);
                                clearexpenses();
                                fillExpensesGrid();
                            }
                        }
                    }
                    else
                    {
                        Class.getSettings.Message_Warning("Please enter expense amount.");
                        txtExpenseAmount.Focus();
                    }
                }
                else
                {
                    Class.getSettings.Message_Warning("Expense date can not be future date.");
                }
            }
            else
            {
                Class.getSettings.Message_Warning("Please select expense type.");
                cmbExpenses.Focus();
            }
        }

        private void btnDeleteExpense_Click(object sender, EventArgs e)
        {
            // The permission check comes before the selection check, so a user without delete
            // rights sees the permission message even with no row selected.
            if (!Class.getSettings.bIsDelete_UP) { Class.getSettings.Message_UserPermission("Delete"); return; }
            int i = 0;
            if (ExpenseID != 0)
            {
                if (DialogResult.Yes == Class.getSettings.Message_Confirmation("Are you sure to delete the expense?"))
                {
                    // The confirmed deletion removes the row whose ID column equals ExpenseID, and
                    // the form resets only when exactly one row was affected.
                    i = dbsync.Delete("Expenses", "ID", ExpenseID);
                    if (i == 1)
                    {
                        Class.getSettings.Message_Success_Info("Expense deleted successfully.");
                        clearexpenses();
                        fillExpensesGrid();
                    }
                }
            }
        }

        private void btnClearExpense_Click(object sender, EventArgs e)
        {
            clearexpenses();
        }

        private void btnReports_Click(object sender, EventArgs e)
        {
            if (!Class.getSettings.bIsPrint_UP) { Class.getSettings.Message_UserPermission("Print"); return; }
            ObjectClass clsobj = new ObjectClass();
            ExpenseReports ExpReport = new ExpenseReports();
            // The report form opens as a sibling MDI child under the same parent, not as a child
            // of this form.
            ExpReport.MdiParent = this.MdiParent;
            ExpReport.Show();
        }

        private void comButton2_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void grdExpenses_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // A row index of -1 is the column header, and clicking it is ignored.
            if (e.RowIndex != -1)
            {
                cmbSaveExpense.Text = "Update";
                isExpenseUpdate = true;
                btnDeleteExpense.Enabled = true;
                // The unboxing cast needs the ID column to come back as Int32, or it throws.
                ExpenseID = (int)grdExpenses.Rows[e.RowIndex].Cells[0].Value;
                cmbExpenses.SelectedValue = grdExpenses.Rows[e.RowIndex].Cells[1].Value.ToString();
                txtExpenseAmount.Text = grdExpenses.Rows[e.RowIndex].Cells[3].Value.ToString();
                // Setting the date reads the hidden and visible cells by the fixed column order
                // set in fillExpensesGrid.
                dtExpenseDate.Value = Convert.ToDateTime(grdExpenses.Rows[e.RowIndex].Cells[4].Value);
                txtExpensesRemarks.Text = grdExpenses.Rows[e.RowIndex].Cells[5].Value.ToString();
            }
        }


    }
}
