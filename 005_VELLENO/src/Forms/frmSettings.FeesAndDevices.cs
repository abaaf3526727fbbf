/*
 * Handles the settings screens for optional fees, items to issue, expense types, document types,
 * reminders, delete permissions, the GSM modem, the fingerprint machine and payroll deductions.
 * Each list editor follows one cycle: a grid double-click loads a row and switches the save button
 * to "Update", Save inserts or updates by that id, and a clear method resets the id to 0 and the
 * button to "Save". Configuration settings are written through dbsync.UpdateTable, and the form
 * counts a result of 1 as success. The shared getSettings flags decide who may add, edit or
 * delete, and its messages report every outcome.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Forms
{
    /// <summary>
    /// The handlers that the designer of frmSettings hooks and the other pieces call: optional
    /// fees, items to issue, expense types and document types (save, delete, clear, pick from the
    /// grid), the backup reminder, the delete permissions, the GSM modem, the fingerprint
    /// machine and the payroll deductions.
    /// </summary>
    public partial class frmSettings
    {
        #region Optional fees
        private void btnSaveOptionalFees_Click(object sender, EventArgs e)
        {
            // Either the add right or the edit right is enough to reach this handler, because the
            // same button does both jobs.
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Add And Edit"); return; }
            string type = txtFeesType.Text.Trim();
            int amount;
            if (type == "")
            {
                getSettings.Message_Warning("Please enter fees type.");
                txtFeesType.Focus();
                return;
            }
            // The amount must parse as a whole number, so a value such as "150.50" is refused even
            // if it gets into the box.
            if (!int.TryParse(txtAmout.Text.Trim(), out amount))
            {
                getSettings.Message_Warning("Please enter amount.");
                txtAmout.Focus();
                return;
            }
            // Update mode needs both the "Update" caption, which the grid double-click sets, and a
            // stored id. A caption alone with feestypeid 0 falls through to inserting a new row.
            bool update = btnSaveOptionalFees.Text == "Update" && feestypeid > 0;
            // The duplicate check leaves out only the row being edited, so renaming a fee to its
            // own current name passes. On a new entry, 0 is passed in place of the id.
            if (GetData.IsAlreadyExist("Discription", "OptionalFees", "Discription=? AND FeesID<>?", type, update ? feestypeid : 0))
            {
                getSettings.Message_Warning("This fees type already exists.");
                txtFeesType.Focus();
                return;
            }
            int result;
            if (update)
            {
                object[] names = { "FeesID", "Discription", "Amount" };
                object[] values = { feestypeid, type, amount };
                result = dbsync.UpdateTable("OptionalFees", names, values, 2);
            }
            else
            {
                object[] names = { "FeesID", "Discription", "Amount" };
                // The new FeesID is taken from maxID.MaxID just before the insert.
                object[] values = { maxID.MaxID("OptionalFees", "FeesID"), type, amount };
                result = dbsync.SaveData("OptionalFees", names, values, 2);
            }
            // Inputs are cleared and the grid refilled only when the result is 1. Any other result
            // leaves the user's entries in place and shows no message here.
            if (result == 1)
            {
                getSettings.Message_Success_Info("Fees type " + (update ? "updated" : "saved") + " successfully.");
                clearFees();
                fillfeesgrid();
            }
        }

        private void btnClearFees_Click(object sender, EventArgs e)
        {
            clearFees();
        }

        private void btndelete_Click(object sender, EventArgs e)
        {
            // The delete right is checked before anything else, even before a row has been picked.
            if (!getSettings.bIsDelete_UP) { getSettings.Message_UserPermission("Delete"); return; }
            if (feestypeid <= 0)
            {
                getSettings.Message_Warning("Please select fees type.");
                return;
            }
            // A fee type that any StudentsOtherFees row refers to is kept, so fees already paid by
            // students never lose their type.
            if (GetData.IsAlreadyExist("FeesID", "StudentsOtherFees", "FeesID=?", feestypeid))
            {
                getSettings.Message_Warning("This fees type is paid by students and can not be deleted.");
                return;
            }
            // The confirmation comes last, so the user is asked only when the delete can actually
            // go ahead.
            if (getSettings.Message_Confirmation("Are you sure you want to delete this fees type?") != DialogResult.Yes)
                return;
            if (dbsync.Delete("OptionalFees", "FeesID", feestypeid) == 1)
            {
                getSettings.Message_Success_Info("Fees type deleted successfully.");
                clearFees();
                fillfeesgrid();
            }
        }

        /// <summary>
        /// A single click only enables Clear. Loading a row for editing happens in the double-click
        /// handler.
        /// </summary>
        private void dgvOptionalFees_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            btnClearFees.Enabled = true;
        }

        private void txtAmout_KeyPress(object sender, KeyPressEventArgs e)
        {
            // Only digits and control keys such as Backspace get through. The save handler still
            // parses the text, because this filter sees only typed keys.
            e.Handled = !(char.IsDigit(e.KeyChar) || char.IsControl(e.KeyChar));
        }

        /// <summary>
        /// Resets the editor to Add mode by setting the id to 0, the caption to "Save" and
        /// disabling delete. It does not refill the grid, so callers do that themselves.
        /// </summary>
        private void clearFees()
        {
            txtFeesType.Clear();
            txtAmout.Clear();
            feestypeid = 0;
            strOtherFees = "";
            btnSaveOptionalFees.Text = "Save";
            btndelete.Enabled = false;
            txtFeesType.Focus();
        }
        #endregion

        #region Items to issue
        private void btnSaveMaterial_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Add And Edit"); return; }
            string name = txtDiscription.Text.Trim();
            if (name == "")
            {
                getSettings.Message_Warning("Please enter item name.");
                txtDiscription.Focus();
                return;
            }
            bool update = btnSaveMaterial.Text == "Update" && MaterialID > 0;
            if (GetData.IsAlreadyExist("Name", "IssueMaterial", "Name=? AND ID<>?", name, update ? MaterialID : 0))
            {
                getSettings.Message_Warning("This item already exists.");
                txtDiscription.Focus();
                return;
            }
            int quantity;
            // The parse result is ignored, so an empty or non-numeric quantity is saved as 0.
            int.TryParse(txtQuantity.Text.Trim(), out quantity);
            object[] names = { "ID", "Name", "Details", "Quantity" };
            // When updating, the id is the edited MaterialID. Otherwise a new one comes from
            // maxID.MaxID.
            object[] values = { update ? MaterialID : maxID.MaxID("IssueMaterial", "ID"), name, txtItemDetails.Text.Trim(), quantity };
            int result = update ? dbsync.UpdateTable("IssueMaterial", names, values, 3) : dbsync.SaveData("IssueMaterial", names, values, 3);
            if (result == 1)
            {
                getSettings.Message_Success_Info("Item " + (update ? "updated" : "saved") + " successfully.");
                clearMaterial();
                fillMaterialgrid();
            }
        }

        private void btnDeleteMaterial_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsDelete_UP) { getSettings.Message_UserPermission("Delete"); return; }
            if (MaterialID <= 0)
            {
                getSettings.Message_Warning("Please select item.");
                return;
            }
            // An item that appears in StudentIssuedMaterials cannot be deleted, which keeps issued
            // records pointing at a row that still exists.
            if (GetData.IsAlreadyExist("MaterialID", "StudentIssuedMaterials", "MaterialID=?", MaterialID))
            {
                getSettings.Message_Warning("This item is issued to students and can not be deleted.");
                return;
            }
            if (getSettings.Message_Confirmation("Are you sure you want to delete this item?") != DialogResult.Yes)
                return;
            if (dbsync.Delete("IssueMaterial", "ID", MaterialID) == 1)
            {
                getSettings.Message_Success_Info("Item deleted successfully.");
                clearMaterial();
                fillMaterialgrid();
            }
        }

        private void btnClearMaterial_Click(object sender, EventArgs e)
        {
            clearMaterial();
        }

        private void grdMaterials_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            btnClearMaterial.Enabled = true;
        }

        /// <summary>
        /// Returns the item editor to Add mode. The grid is refilled by the caller.
        /// </summary>
        private void clearMaterial()
        {
            txtDiscription.Clear();
            txtItemDetails.Clear();
            txtQuantity.Clear();
            MaterialID = 0;
            strIssueMaterial = "";
            btnSaveMaterial.Text = "Save";
            btnDeleteMaterial.Enabled = false;
        }
        #endregion

        #region Expense types
        private void btnSaveExpence_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Add And Edit"); return; }
            string type = txtExpenseType.Text.Trim();
            if (type == "")
            {
                getSettings.Message_Warning("Please enter expense type.");
                txtExpenseType.Focus();
                return;
            }
            // Uses the same Update-mode rule as the other editors: the "Update" caption plus an id
            // above 0.
            bool update = btnSaveExpence.Text == "Update" && ExpenseID > 0;
            if (GetData.IsAlreadyExist("Type", "ExpenseTypes", "Type=? AND ID<>?", type, update ? ExpenseID : 0))
            {
                getSettings.Message_Warning("This expense type already exists.");
                txtExpenseType.Focus();
                return;
            }
            object[] names = { "ID", "Type" };
            object[] values = { update ? ExpenseID : maxID.MaxID("ExpenseTypes", "ID"), type };
            int result = update ? dbsync.UpdateTable("ExpenseTypes", names, values, 1) : dbsync.SaveData("ExpenseTypes", names, values, 1);
            if (result == 1)
            {
                getSettings.Message_Success_Info("Expense type " + (update ? "updated" : "saved") + " successfully.");
                clearExpenses();
                fillExpenseGrid();
            }
        }

        private void btnDeleteExpence_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsDelete_UP) { getSettings.Message_UserPermission("Delete"); return; }
            if (ExpenseID <= 0)
            {
                getSettings.Message_Warning("Please select expense type.");
                return;
            }
            // A type is kept while any Expenses row refers to it through ExpenseTypeID.
            if (GetData.IsAlreadyExist("ExpenseTypeID", "Expenses", "ExpenseTypeID=?", ExpenseID))
            {
                getSettings.Message_Warning("Expenses of this type are recorded; it can not be deleted.");
                return;
            }
            if (getSettings.Message_Confirmation("Are you sure you want to delete this expense type?") != DialogResult.Yes)
                return;
            if (dbsync.Delete("ExpenseTypes", "ID", ExpenseID) == 1)
            {
                getSettings.Message_Success_Info("Expense type deleted successfully.");
                clearExpenses();
                fillExpenseGrid();
            }
        }

        private void btnClearExpence_Click(object sender, EventArgs e)
        {
            clearExpenses();
        }

        private void grdExpences_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            btnClearExpence.Enabled = true;
        }

        /// <summary>
        /// Resets the expense editor to Add mode without refilling the grid.
        /// </summary>
        private void clearExpenses()
        {
            txtExpenseType.Clear();
            ExpenseID = 0;
            strExpenseType = "";
            btnSaveExpence.Text = "Save";
            btnDeleteExpence.Enabled = false;
        }
        #endregion

        #region Document types
        /// <summary>
        /// Unlike the other clear methods, this one refills the document grid itself, so the
        /// document save and delete handlers only need to call it. Setting Doc_Id back to 0 makes
        /// the next save insert again.
        /// </summary>
        private void clearDocument()
        {
            txtDocumentType.Clear();
            Doc_Id = 0;
            btnSaveDocument.Text = "Save";
            btnDeleteDocument.Enabled = false;
            fillDocumentGrid();
        }
        #endregion

        #region Backup reminder
        private void chkBckReminder_CheckedChanged(object sender, EventArgs e)
        {
            // The days box can be typed in only while the reminder is switched on.
            txtBackRemindDays.Enabled = chkBckReminder.Checked;
        }

        private void txtBackRemindDays_KeyPress(object sender, KeyPressEventArgs e)
        {
            e.Handled = !(char.IsDigit(e.KeyChar) || char.IsControl(e.KeyChar));
        }

        /// <summary>Saves the backup reminder and the popup reminders of Configuration.</summary>
        private void btnBckSave_Click(object sender, EventArgs e)
        {
            // These settings depend on isAdmin, not on the add and edit rights used elsewhere in
            // this file.
            if (!getSettings.isAdmin)
            {
                getSettings.Message_Warning("Only the administrator can change the reminders.");
                return;
            }
            // When the reminder is off, days stays 0 and 0 is stored. When it is on, "0", an empty
            // box or text is refused, while "7" is accepted.
            int days = 0;
            if (chkBckReminder.Checked && (!int.TryParse(txtBackRemindDays.Text.Trim(), out days) || days <= 0))
            {
                getSettings.Message_Warning("Please enter the number of days.");
                txtBackRemindDays.Focus();
                return;
            }
            object[] names = { "1", "SetBackUpReminder", "BackupReminderDays", "StudentBirthdayReminder", "StaffBirthdayReminder", "EnquiryFollowupReminder", "DuePaymentReminder" };
            object[] values = { "1", chkBckReminder.Checked, days, chkStudentBirthdayReminder.Checked, chkStaffBirthdayReminder.Checked, chkEnquiryFollowupReminder.Checked, chkDuePaymentReminder.Checked };
            if (dbsync.UpdateTable("Configuration", names, values, 6) == 1)
            {
                getSettings.Message_Success_Info("Reminder settings saved successfully.");
                // The configuration is reloaded after a successful write, so the values held in
                // getSettings match what was saved.
                getSettings.LoadConfiguration();
            }
        }
        #endregion

        #region Delete permissions
        private void chkdeletecourse_CheckedChanged(object sender, EventArgs e)
        {
            // The column name passed in picks which Configuration setting this box writes.
            SaveDeleteStatus("CourseDeleteStatus", chkdeletecourse);
        }

        private void chkDeleteStudent_CheckedChanged(object sender, EventArgs e)
        {
            SaveDeleteStatus("StudentDeleteStatus", chkDeleteStudent);
        }

        /// <summary>
        /// Stores whether users may delete students or courses. Only the administrator changes
        /// it; the boxes set while the form loads write nothing.
        /// </summary>
        private void SaveDeleteStatus(string column, CheckBox chk)
        {
            // While checkedChangedActive is false, a change writes nothing. This covers boxes
            // being set during load and the revert below.
            if (!checkedChangedActive)
                return;
            if (!getSettings.isAdmin)
            {
                // Flipping the box back raises CheckedChanged again. With the flag off, that
                // nested call returns at once, and the flag is then restored.
                checkedChangedActive = false;
                chk.Checked = !chk.Checked;
                checkedChangedActive = true;
                getSettings.Message_Warning("Only the administrator can change the permissions.");
                return;
            }
            object[] names = { "1", column };
            object[] values = { "1", chk.Checked };
            if (dbsync.UpdateTable("Configuration", names, values, 1) == 1)
            {
                // Both in-memory flags are refreshed from their boxes, although only one column
                // was written.
                getSettings.studentDeleteStatus = chkDeleteStudent.Checked;
                getSettings.courseDeleteStatus = chkdeletecourse.Checked;
            }
        }
        #endregion

        #region GSM modem
        private void rdbGsm_CheckedChanged_1(object sender, EventArgs e)
        {
            // The two modes share one place on the tab, as the SMS tab's load places them.
            if (rdbGsm.Checked)
            {
                gbGsm.Show();
                grpSMSDetails.Hide();
                gbGsm.Location = new System.Drawing.Point(65, 73);
            }
            else
            {
                gbGsm.Hide();
                grpSMSDetails.Show();
                grpSMSDetails.Location = new System.Drawing.Point(65, 73);
            }
        }

        /// <summary>Saves the GSM mode with its port and baud rate.</summary>
        private void btnOk_Click(object sender, EventArgs e)
        {
            // The add or edit right is enough here. Saving also switches SmsMode to "GSM".
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Add And Edit"); return; }
            // The port is its number (COM4 is 4), as the list offers it and CreateSMS reads ComPort.
            int port, baud;
            // "COM4", "com4" and "4" all give 4. Text such as "COMX" fails to parse and the save
            // stops.
            if (!int.TryParse(cboComPort.Text.Trim().ToUpper().Replace("COM", ""), out port) || !int.TryParse(cboBaudRate.Text.Trim(), out baud))
            {
                getSettings.Message_Warning("Please select com port and baud rate.");
                return;
            }
            object[] names = { "1", "SmsMode", "ComPort", "BaudRate" };
            object[] values = { "1", "GSM", port, baud };
            if (dbsync.UpdateTable("Configuration", names, values, 3) == 1)
                getSettings.Message_Success_Info("GSM settings saved successfully.");
        }

        /// <summary>
        /// Unchecking auto-detect runs chkAutoDetect_CheckedChanged, which re-enables the port and
        /// baud boxes and hides the detection label.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            chkAutoDetect.Checked = false;
            lblDetect.Text = "";
            rdbServerStr.Checked = true;
        }

        /// <summary>Opens the modem on the chosen port and sends it the attention command.</summary>
        private void btnGsmTest_Click(object sender, EventArgs e)
        {
            if (cboComPort.Text.Trim() == "")
            {
                getSettings.Message_Warning("Please select com port.");
                return;
            }
            // The port is normalised to "COM" plus its number, so "com3" and "3" both become
            // "COM3".
            string port = "COM" + cboComPort.Text.Trim().ToUpper().Replace("COM", "");
            SMSCOMMS modem = new SMSCOMMS(port);
            try
            {
                // Any exception from Open is caught and its message shown, so a failed test never
                // leaves the form.
                modem.Open();
                getSettings.Message_Success_Info("The modem answers on " + port + ".");
            }
            catch (Exception ex)
            {
                getSettings.Message_Error("The modem does not answer: " + ex.Message);
            }
            finally
            {
                // Close runs whether Open succeeded or threw.
                modem.Close();
            }
        }

        /// <summary>
        /// Looks for a phone or modem (CreateSMS.Detect) and selects the port it answers on;
        /// false when none is found.
        /// </summary>
        private bool EnterNewSettings()
        {
            string found;
            try
            {
                // Any exception from Detect is turned into an empty result, which is then reported
                // as not connected.
                found = new CreateSMS().Detect();
            }
            catch (Exception)
            {
                found = "";
            }
            // Only a reply starting with "Phone connected on" counts as a found device. Anything
            // else leaves the port box unchanged.
            if (string.IsNullOrEmpty(found) || !found.StartsWith("Phone connected on"))
            {
                lblDetect.Text = "Phone not connected";
                return false;
            }
            lblDetect.Text = found;
            // The port is the last word with "COM" removed, so "Phone connected on COM5" gives
            // "5". That matches the number-only form that btnOk_Click parses.
            string port = found.Substring(found.LastIndexOf(' ') + 1).ToUpper().Replace("COM", "");
            cboComPort.Text = port;
            return true;
        }
        #endregion

        #region Fingerprint machine
        private void rdbLAN_CheckedChanged(object sender, EventArgs e)
        {
            // Both radio handlers set the same two boxes, enabling the IP address and port only
            // when LAN is the selected connection.
            txtFingerIPAddress.Enabled = txtFingerPortNo.Enabled = rdbLAN.Checked;
        }

        private void rdbUSB_CheckedChanged(object sender, EventArgs e)
        {
            txtFingerIPAddress.Enabled = txtFingerPortNo.Enabled = !rdbUSB.Checked;
        }

        /// <summary>Saves the connection of the fingerprint machine (FingerPrintMachine, one row).</summary>
        private void btnfingersave_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Add And Edit"); return; }
            // The IP address and port are required only for LAN. A USB connection may leave them
            // empty.
            if (rdbLAN.Checked && (txtFingerIPAddress.Text.Trim() == "" || txtFingerPortNo.Text.Trim() == ""))
            {
                getSettings.Message_Warning("Please enter IP address and port number.");
                return;
            }
            // The table is emptied before the single row with ID 1 is inserted, so it never holds
            // more than that one row. The delete runs whatever the insert later returns.
            dbsync.Myquery("DELETE FROM FingerPrintMachine");
            object[] names = { "ID", "IPAddress", "PortNo", "Password", "Connection" };
            // Connection stores 1 for USB and 0 otherwise. The IP address and port are saved as
            // typed text even for USB.
            object[] values = { 1, txtFingerIPAddress.Text.Trim(), txtFingerPortNo.Text.Trim(), txtFingerPassword.Text.Trim(), rdbUSB.Checked ? 1 : 0 };
            if (dbsync.SaveData("FingerPrintMachine", names, values, 4) == 1)
                getSettings.Message_Success_Info("Finger print machine settings saved successfully.");
        }
        #endregion

        #region Payroll
        private void btnPayrollSave1_Click(object sender, EventArgs e)
        {
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Add And Edit"); return; }
            // Only the numeric check runs here. The warnings above 99 come from the Leave handlers
            // of txtPF1 and txtESIC1.
            if (!val.IsNumeric(txtPF1.Text) || !val.IsNumeric(txtESIC1.Text) || !val.IsNumeric(txtMobileExp1.Text))
            {
                getSettings.Message_Warning("Please enter valid values.");
                return;
            }
            object[] names = { "1", "PF", "ESIC", "MobileExpenses" };
            // The conversions follow the IsNumeric checks, so they work on text that has already
            // passed validation.
            object[] values = { "1", Convert.ToDouble(txtPF1.Text), Convert.ToDouble(txtESIC1.Text), Convert.ToDouble(txtMobileExp1.Text) };
            if (dbsync.UpdateTable("Configuration", names, values, 3) == 1)
                getSettings.Message_Success_Info("Payroll settings saved successfully.");
        }
        #endregion
    }
}
