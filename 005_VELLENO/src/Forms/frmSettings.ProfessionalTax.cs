/*
 * Maintains the professional tax slab table and handles several other settings tabs: optional
 * fees, expenses, issued materials, payroll percentages, auto-detect, date format and document
 * types. Clicking a slab row puts its values in the text boxes, stores ptID and dgvProfTaxRow, and
 * switches btnAdd's caption to "Update". btnAdd_Click then validates through funReqFieldPT,
 * inserts or updates through dbsync, and reloads the grid with funFillPT_dgv. Button captions
 * ("Add"/"Update", "Save"/"Update") act as the mode flags that the handlers share. Slabs must be
 * contiguous: the first starts at 0, and each later start must equal the previous end plus one.
 */
#region Namespaces

using System;
using System.Data;
using System.Management;
using System.Windows.Forms;
using VELLENO.Class;

#endregion Namespaces

namespace VELLENO.Forms
{
	public partial class frmSettings : Form
	{
		#region Methods

		#region ProfessionalTax

		/// <summary>
		/// funReqFieldPT runs in both modes before anything else, so the Add branch sees text that
		/// has already been validated. The Update branch adds its own checks against the
		/// neighbouring rows.
		/// </summary>
		private void btnAdd_Click(object sender, EventArgs e)
		{
			// Both dbsync calls signal success by returning 1; any other value leaves the form
			// unchanged, with no message.
			int i = 0;
			if (!funReqFieldPT()) return;
			if (btnAdd.Text == "Add")
			{
				if (!getSettings.bIsAdd_UP) { getSettings.Message_UserPermission("Add"); return; }
				// x holds column names and y holds the matching values, pair by pair at the same
				// index.
				object[] x = new object[4], y = new object[4];
				x[0] = "StartAmount";
				x[1] = "EndAmount";
				x[2] = "MaxAmount";
				x[3] = "PTPerMonth";
				y[0] = txtStartAmt1.Text.TrimEnd();
				if (txtEndAmt1.Text != "")
				{
					y[1] = txtEndAmt1.Text.TrimEnd();
				}
				else
				{
					y[1] = "9999999";
				}
				// funReqFieldPT has already written "0" into a blank max box, so this fallback is
				// a second guard for the same rule.
				if (txtMaxAmt1.Text.TrimEnd() != "")
				{
					y[2] = txtMaxAmt1.Text.TrimEnd();
				}
				else
				{
					y[2] = "0";
				}
				y[3] = txtPTPerMonth1.Text.TrimEnd();
				i = dbsync.SaveData("ProfessionalTax", x, y, 3);
				if (i == 1)
				{
					getSettings.Message_Success_Info("Professional tax saved successfully.");
					funClearProfTax();
					funFillPT_dgv();
				}
			}
            else
            {
                if (!getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Edit"); return; }
                // The slabs are reloaded with the same query funFillPT_dgv uses, so a table index
                // lines up with the grid row index stored in dgvProfTaxRow.
                DataSet dsFillData = GetData.getInfo("Select * from ProfessionalTax", "ProfessionalTax");
                if (dsFillData.Tables[0].Rows.Count != 0)
                {
                    for (int itr = 0; itr < dsFillData.Tables[0].Rows.Count; itr++)
                    {
                        if (itr > 0)
                        {
                            // For an edited row other than the first, the start must be one more
                            // than the previous row's EndAmount (column 2). Example: the previous
                            // end is 10000, so the start must be 10001, and the message reports
                            // the 1-based row number itr+1.
                            if (itr == dgvProfTaxRow)
                            {
                                if (Convert.ToInt32(txtStartAmt1.Text) != (Convert.ToInt32(dsFillData.Tables[0].Rows[itr - 1][2].ToString()) + 1))
                                {
                                    object[] msg = { "Start amount row ", (itr + 1), " must be ", ((Convert.ToInt32(dsFillData.Tables[0].Rows[itr - 1][2].ToString()) + 1)) };
                                    getSettings.Message_Warning(string.Concat(msg));
                                    txtStartAmt1.Focus();
                                    return;
                                }
                            }
                        }
                        // The row after the edited one is checked by comparing the new end with
                        // its StartAmount (column 1). The new end must be strictly smaller:
                        // against a next start of 20001, an end of 20000 passes and 20001 fails.
                        if (itr == dgvProfTaxRow + 1)
                        {
                            if (!(Convert.ToInt32(txtEndAmt1.Text) < Convert.ToInt32(dsFillData.Tables[0].Rows[itr][1].ToString())))
                            {
                                getSettings.Message_Warning("Start amount of next row cannot be less than or equal to end amount of previous row.");
                                txtEndAmt1.Focus();
                                return;
                            }
                        }
                    }
                    // The slab currently selected in the grid that starts at 0 keeps that start.
                    // Raising it is refused and the box is reset to "0".
                    if (dgvProfTax1.Rows.Count > 0)
                    {
                        if (!string.IsNullOrEmpty(dgvProfTax1.Rows[dgvProfTax1.CurrentCell.RowIndex].Cells["StartAmount"].FormattedValue.ToString()))
                            if (Convert.ToInt32(dgvProfTax1.Rows[dgvProfTax1.CurrentCell.RowIndex].Cells["StartAmount"].FormattedValue) == 0)
                            {
                                if (Convert.ToInt32(txtStartAmt1.Text) > 0)
                                {
                                    getSettings.Message_Warning("Start Amount is 0 ,This Record Can not be updated.");
                                    txtStartAmt1.Text = "0";
                                    return;
                                }
                            }
                    }
                }
                DataSet ds = new DataSet();
                // ptID is listed first among the five pairs; it is the value taken from the grid's
                // hidden ProfTaxID cell in dgvProfTax1_CellClick.
                object[] x = new object[5], y = new object[5];
                x[0] = "ptID";
                x[1] = "StartAmount";
                x[2] = "EndAmount";
                x[3] = "MaxAmount";
                x[4] = "PTPerMonth";
                y[0] = ptID;
                y[1] = txtStartAmt1.Text.TrimEnd();
                y[2] = txtEndAmt1.Text.TrimEnd();
                y[3] = txtMaxAmt1.Text.TrimEnd();
                y[4] = txtPTPerMonth1.Text.TrimEnd();
                i = dbsync.UpdateTable("ProfessionalTax", x, y, 4);
                if (i == 1)
                {
                    getSettings.Message_Success_Info("Professional tax updated successfully.");
                    funClearProfTax();
                    funFillPT_dgv();
                    // The caption goes back to "Add" only on success, so after a failed update the
                    // form stays in update mode with the same ptID.
                    btnAdd.Text = "Add";
                }
            }
		}

		/// <summary>
		/// Deletes the slab last selected in the grid, identified by the ptID that
		/// dgvProfTax1_CellClick stored.
		/// </summary>
		private void btnPTDelete1_Click(object sender, EventArgs e)
		{
			if (!getSettings.bIsDelete_UP) { getSettings.Message_UserPermission("Delete"); return; }
			if (string.IsNullOrEmpty(txtStartAmt1.Text))
				txtStartAmt1.Text = "0";
			// The slab starting at 0 cannot be deleted, which keeps a slab at the bottom of the
			// range.
			if (dgvProfTax1.Rows.Count > 0)
			{
				if (!string.IsNullOrEmpty(dgvProfTax1.Rows[dgvProfTax1.CurrentCell.RowIndex].Cells["StartAmount"].FormattedValue.ToString()))
					if (Convert.ToInt32(dgvProfTax1.Rows[dgvProfTax1.CurrentCell.RowIndex].Cells["StartAmount"].FormattedValue) == 0)
					{
						getSettings.Message_Warning("Start Amount is 0 ,This Record Can not be deleted.");
						txtStartAmt1.Text = "0";
						return;
					}
			}
			// A result of 1 counts as success; any other value leaves the grid, the boxes and the
			// button state as they were.
			result = dbsync.deleteQuery("delete * from ProfessionalTax where ptID=" + ptID);
			if (result == 1)
			{
				getSettings.Message_Success_Info("Professional Tax Slab deleted successfully.");
				btnAdd.Text = "Add";
				// The grid is reloaded first and the boxes are cleared after it. Delete stays
				// disabled until another row is clicked.
				funFillPT_dgv();
				funClearProfTax();
				btnPTDelete1.Enabled = false;
			}
		}

		/// <summary>
		/// This validates the slab inputs before saving. Non-integer text is rejected before the
		/// numeric checks, which use Convert.ToInt32.
		/// </summary>
		private bool funReqFieldPT()
		{
			// Required boxes are checked in the order start, end, PT per month; the first empty
			// one gets the warning and the focus.
			if (txtStartAmt1.Text == "")
			{
				getSettings.Message_Warning("Please enter start amount.");
				txtStartAmt1.Focus();
				return false;
			}
			else if (txtEndAmt1.Text == "")
			{
				getSettings.Message_Warning("Please enter end amount.");
				txtEndAmt1.Focus();
				return false;
			}
			else if (txtPTPerMonth1.Text == "")
			{
				getSettings.Message_Warning("Please enter PT per month.");
				txtPTPerMonth1.Focus();
				return false;
			}
			int iTmp;
			// Max amount is optional and is parsed only when it is not blank. All other numbers
			// must parse as whole integers.
			if (!int.TryParse(txtStartAmt1.Text, out iTmp) || !int.TryParse(txtEndAmt1.Text, out iTmp) || !int.TryParse(txtPTPerMonth1.Text, out iTmp) || (txtMaxAmt1.Text != "" && !int.TryParse(txtMaxAmt1.Text, out iTmp)))
			{
				getSettings.Message_Warning("Not a valid number.");
				return false;
			}
			// A blank max is written back into the box as "0", which is what the Add branch later
			// saves.
			if (txtMaxAmt1.Text == "")
			{
				txtMaxAmt1.Text = "0";
			}
			else if (txtMaxAmt1.Text != "0" && txtMaxAmt1.Text != "")
			{
				// A nonzero max must be at least the PT per month, and equal values pass. Example:
				// PT 200 with max 150 is rejected, PT 200 with max 200 is accepted.
				if (Convert.ToInt32(txtPTPerMonth1.Text) > Convert.ToInt32(txtMaxAmt1.Text))
				{
					getSettings.Message_Warning("Max P.T cannot be less than P.T per month");
					txtMaxAmt1.Focus();
					return false;
				}
			}
			// End must be strictly greater than start, so a slab of 5000 to 5000 is rejected.
			if (!(Convert.ToInt32(txtEndAmt1.Text) > Convert.ToInt32(txtStartAmt1.Text)))
			{
				getSettings.Message_Warning("end amount cannot be less than or equal to start amount.");
				txtEndAmt1.Focus();
				return false;
			}
			// The continuity check for a new slab runs only in Add mode; Update mode does its own
			// neighbour checks in btnAdd_Click.
			if (btnAdd.Text == "Add")
			{
				DataSet dsFillData = GetData.getInfo("Select * from ProfessionalTax", "ProfessionalTax");
				if (dsFillData.Tables[0].Rows.Count != 0)
				{
					// The loop runs Rows.Count+1 times, but it acts only when itr equals
					// Rows.Count, which compares against the last stored row. Example: with three
					// rows whose last end is 15000, the new start must be 15001 and the message
					// names row 4.
					for (int itr = 0; itr < dsFillData.Tables[0].Rows.Count + 1; itr++)
					{
						if (itr > 0)
						{
							if (dsFillData.Tables[0].Rows.Count == itr)
							{
								if (Convert.ToInt32(txtStartAmt1.Text) != (Convert.ToInt32(dsFillData.Tables[0].Rows[itr - 1][2].ToString()) + 1))
								{
									object[] msg = { "Start amount of row ", (itr + 1), " must be ", ((Convert.ToInt32(dsFillData.Tables[0].Rows[itr - 1][2].ToString()) + 1)) };
									getSettings.Message_Warning(string.Concat(msg));
									txtStartAmt1.Focus();
									return false;
								}
							}
						}
					}
				}
				else
				{
					// With no slabs stored yet, the first one must start at 0; any start above 0
					// is refused.
					if (Convert.ToInt32(txtStartAmt1.Text) > 0)
					{
						object[] msg = { "Start amount of row ", (1), " must be ", ((0)) };
						getSettings.Message_Warning(string.Concat(msg));
						txtStartAmt1.Focus();
						return false;
					}
				}
			}
			return true;
		}

		/// <summary>
		/// Validates the payroll fields in order. P.F. and E.S.I.C. must be present, pass
		/// val.IsNumeric and be at most 100. The other-deduction box (txtMobileExp1) only has to be
		/// non-empty.
		/// </summary>
		private bool funReqFieldPayRoll()
		{
			if (txtPF1.Text == "")
			{
				getSettings.Message_Warning("Please enter P.F.");
				txtPF1.Focus();
				return false;
			}
			else if (txtESIC1.Text == "")
			{
				getSettings.Message_Warning("Please enter E.S.I.C.");
				txtESIC1.Focus();
				return false;
			}
			else if (!val.IsNumeric(txtPF1.Text))
			{
				getSettings.Message_Warning("Not a valid number.");
				txtPF1.Text = "";
				txtPF1.Focus();
				return false;
			}
			else if (!val.IsNumeric(txtESIC1.Text))
			{
				getSettings.Message_Warning("Not a valid number.");
				txtESIC1.Text = "";
				txtESIC1.Focus();
				return false;
			}
            else if (Convert.ToDouble(txtPF1.Text) > 100.0)
			{
				getSettings.Message_Warning("PF cannot not be greater than 100%");
				txtPF1.Focus();
				return false;
			}
            else if (Convert.ToDouble(txtESIC1.Text) > 100.0)
			{
				getSettings.Message_Warning("ESIC cannot not be greater than 100%.");
				txtESIC1.Focus();
				return false;
			}
			else if (txtMobileExp1.Text == "")
			{
				getSettings.Message_Warning("Please enter other deduction.");
				txtMobileExp1.Focus();
				return false;
			}

			return true;
		}

		/// <summary>
		/// Only the four slab boxes are cleared. The btnAdd caption and the delete button state are
		/// left to the caller.
		/// </summary>
		private void funClearProfTax()
		{
			txtStartAmt1.Clear();
			txtEndAmt1.Clear();
			txtMaxAmt1.Clear();
			txtPTPerMonth1.Clear();
		}

		/// <summary>
		/// Builds a fresh table: a 1-based SrNo, then the five source columns copied by position.
		/// Source column 0 becomes ProfTaxID, 1 StartAmount, 2 EndAmount, 3 MaxPT and 4 PTPerMonth.
		/// </summary>
		private void funFillPT_dgv()
		{
			DataSet dsData = new DataSet();
			DataSet dsData1 = new DataSet();
			DataTable dtbl = new DataTable("ProfessionTax");

			dtbl.Columns.Add("SrNo", Type.GetType("System.Int32"));
			dtbl.Columns.Add("ProfTaxID", Type.GetType("System.Int32"));
			dtbl.Columns.Add("StartAmount", Type.GetType("System.Int32"));
			dtbl.Columns.Add("EndAmount", Type.GetType("System.Int32"));
			dtbl.Columns.Add("MaxPT", Type.GetType("System.Int32"));
			dtbl.Columns.Add("PTPerMonth", Type.GetType("System.Int32"));

			dsData = GetData.getInfo("Select * from ProfessionalTax", "ProfessionalTax");
			DataRow dr;
			for (int i = 0; i < dsData.Tables[0].Rows.Count; i++)
			{
				dr = dtbl.NewRow();
				dr[0] = i + 1;
				dr[1] = dsData.Tables[0].Rows[i][0].ToString();
				dr[2] = dsData.Tables[0].Rows[i][1].ToString();
				dr[3] = dsData.Tables[0].Rows[i][2].ToString();
				dr[4] = dsData.Tables[0].Rows[i][3].ToString();
				dr[5] = dsData.Tables[0].Rows[i][4].ToString();
				dtbl.Rows.Add(dr);
			}

			dsData1.Tables.Add(dtbl);
			// Each call binds a new table, replacing whatever the grid showed before.
			dgvProfTax1.DataSource = dsData1.Tables[0];
			// The ID column is hidden but still present; dgvProfTax1_CellClick reads it from
			// Cells[1].
			dgvProfTax1.Columns[1].Visible = false;
		}

		private void dgvProfTax1_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			// Header clicks report RowIndex -1 and are ignored.
			if (e.RowIndex == -1)
				return;
			else
			{
				btnAdd.Text = "Update";
				btnPTDelete1.Enabled = true;
				dgvProfTaxRow = e.RowIndex;
				// The cast to int relies on the column being typed Int32 in funFillPT_dgv. Cells 2
				// to 5 fill the start, end, max and PT-per-month boxes in that order.
				ptID = (int)dgvProfTax1.Rows[e.RowIndex].Cells[1].Value;
				txtStartAmt1.Text = dgvProfTax1.Rows[e.RowIndex].Cells[2].Value.ToString();
				txtEndAmt1.Text = dgvProfTax1.Rows[e.RowIndex].Cells[3].Value.ToString();
				txtMaxAmt1.Text = dgvProfTax1.Rows[e.RowIndex].Cells[4].Value.ToString();
				txtPTPerMonth1.Text = dgvProfTax1.Rows[e.RowIndex].Cells[5].Value.ToString();
			}
		}

		#endregion ProfessionalTax

		#region OptionalFees

		private void dgvOptionalFees_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			// The clear button is enabled before the header check, so a header double-click
			// enables it too.
			btnClearFees.Enabled = true;
			if (e.RowIndex == -1) return;
			btnSaveOptionalFees.Text = "Update";
			btndelete.Enabled = true;
			// Cell 0 gives the fee type ID, cell 1 the name and cell 2 the amount. The trimmed
			// name is kept in strOtherFees.
			feestypeid = (int)dgvOptionalFees.Rows[e.RowIndex].Cells[0].Value;
			txtFeesType.Text = dgvOptionalFees.Rows[e.RowIndex].Cells[1].Value.ToString();
			strOtherFees = txtFeesType.Text.Trim();
			txtAmout.Text = dgvOptionalFees.Rows[e.RowIndex].Cells[2].Value.ToString();
		}

		#endregion OptionalFees

		#region Expenses

		private void grdExpences_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			if (e.RowIndex == -1) return;
			btnSaveExpence.Text = "Update";
			btnDeleteExpence.Enabled = true;
			// Cell 0 gives the expense ID and cell 1 the type; the type text is also kept in
			// strExpenseType.
			ExpenseID = (int)grdExpences.Rows[e.RowIndex].Cells[0].Value;
			txtExpenseType.Text = grdExpences.Rows[e.RowIndex].Cells[1].Value.ToString();
			strExpenseType = txtExpenseType.Text;
		}

		#endregion Expenses

		#region IssueMaterial

		private void grdMaterials_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
		{
			// The clear button is enabled even when the header row is double-clicked, before the
			// -1 check returns.
			btnClearMaterial.Enabled = true;
			if (e.RowIndex == -1) return;
			btnSaveMaterial.Text = "Update";
			btnDeleteMaterial.Enabled = true;
			// Cells 0 to 3 give the ID, description, item details and quantity. The description is
			// also kept in strIssueMaterial.
			MaterialID = (int)grdMaterials.Rows[e.RowIndex].Cells[0].Value;
			txtDiscription.Text = grdMaterials.Rows[e.RowIndex].Cells[1].Value.ToString();
			txtItemDetails.Text = grdMaterials.Rows[e.RowIndex].Cells[2].Value.ToString();
			txtQuantity.Text = grdMaterials.Rows[e.RowIndex].Cells[3].Value.ToString();
			strIssueMaterial = txtDiscription.Text;
		}

		#endregion IssueMaterial

		#region Calculation

		private void btnPayrollclear1_Click(object sender, EventArgs e)
		{
			txtPF1.Text = txtESIC1.Text = txtMobileExp1.Text = string.Empty;
		}

		private void txtPF1_Leave(object sender, EventArgs e)
		{
			// A blank box becomes "0" before parsing, so leaving it empty never triggers the
			// number warning.
			if (string.IsNullOrEmpty(txtPF1.Text.Trim())) txtPF1.Text = "0";
			double dPF;
			if (!double.TryParse(txtPF1.Text, out dPF))
			{
				getSettings.Message_Warning("Not a valid number.");
				txtPF1.Focus();
				return;
			}
            // Values above 99 get a warning and focus returns to the box, but the text is kept as
            // typed.
            if (Convert.ToDouble(txtPF1.Text) > 99.0)
            {
                getSettings.Message_Warning("P.F. Percent Should Be 0 To 99 Percent...!");
                txtPF1.Focus();
            }
		}

		private void txtESIC1_Leave(object sender, EventArgs e)
		{
			// Same handling as P.F.: blank becomes "0", and the value must parse as a double and
			// be no more than 99.
			if (string.IsNullOrEmpty(txtESIC1.Text.Trim())) txtESIC1.Text = "0";
			double dESIC;
			if (!double.TryParse(txtESIC1.Text, out dESIC))
			{
				getSettings.Message_Warning("Not a valid number.");
				txtESIC1.Focus();
				return;
			}
            if (Convert.ToDouble(txtESIC1.Text) > 99.0)
            {
                getSettings.Message_Warning("E.S.I.C. Percent Should Be 0 To 99 Percent...!");
                txtESIC1.Focus();
            }
        }

        #endregion Calculation

        #region Auto Detect Settings

        private void chkAutoDetect_CheckedChanged(object sender, EventArgs e)
        {
            // The label is reset first so that repeated toggles do not pile up appended text.
            lblDetect.Text = "";
            if (chkAutoDetect.Checked == true)
            {
                cboComPort.Enabled = false;
                cboBaudRate.Enabled = false;
                lblDetect.Visible = true;
                // Manual port and baud selection are disabled while auto-detect is on. The save
                // prompt is added only when EnterNewSettings returns true.
                if (!EnterNewSettings())
                    return;
                lblDetect.Text += "\nPlease Save Settings ";
            }
            else
            {
                cboComPort.Enabled = true;
                cboBaudRate.Enabled = true;
                lblDetect.Visible = false;
            }
        }

        #endregion Auto Detect Settings

        #region SMS Settings

        private void tbSms_Click(object sender, EventArgs e)
        {
        }

        #endregion SMS Settings

        private void btnRoleAssign_Click(object sender, EventArgs e)
        {
        }

        private void cboDateFormat_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The date picker's CustomFormat is set to the chosen pattern, so it shows a preview
            // of that format.
            dtpDateFormat.CustomFormat = cboDateFormat.Text.Trim();
        }

        private void btnSaveDtFormat_Click(object sender, EventArgs e)
        {
            // Either add or edit permission is enough here.
            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Add And Edit"); return; }
            // Both index 0 and no selection (-1) are rejected as "not selected".
            if (cboDateFormat.SelectedIndex > 0)
            {
                // Single quotes are doubled for the SQL literal. The statement has no WHERE
                // clause, so it sets DateFormat on every Configuration row.
                int r = dbsync.Myquery("UPDATE Configuration SET DateFormat='" + cboDateFormat.Text.Replace("'", "''") + "'");
                if (r == 1)
                {
                    getSettings.Message_Success_Info("Date Format saved successfully.");
                    // The in-memory format in getSettings.s_sDateFormat is updated only after the
                    // database reports 1.
                    getSettings.s_sDateFormat = cboDateFormat.Text;
                }
            }
            else
            {
                getSettings.Message_Warning("Please Select Date Format.");
                cboDateFormat.Focus();
            }
        }

        private void btnSaveDocument_Click(object sender, EventArgs e)
        {
            // t1 and t2 hold the words used in the result messages; they switch to the update
            // wording only in the update branch.
            string t1 = "Saved", t2 = "Saving";

            if (string.IsNullOrEmpty(txtDocumentType.Text.Trim()))
            {
                getSettings.Message_Warning("Please Enter Document Type.");
                txtDocumentType.Focus();
                return;
            }

            // Single quotes are doubled so the name can be placed inside SQL literals.
            string s = txtDocumentType.Text.Replace("'", "''");

            if (!getSettings.bIsAdd_UP && !getSettings.bIsEdit_UP) { getSettings.Message_UserPermission("Add And Edit"); return; }
            int iResult = 0;
            string strStatus = "";
            if (btnSaveDocument.Text == "Save")
                strStatus = " AND Status=0 ";
            // In Save mode only active rows (Status=0) count as duplicates. In Update mode any
            // other row with the same name blocks the change, including one marked Status=1.
            if (GetData.IsAlreadyExist("Doc_Type", "Document_Type", "Doc_Type='" + s + "'  AND Doc_Id<>" + Doc_Id + strStatus))
            {
                getSettings.Message_Warning("Document Type Already Exists.");
                txtDocumentType.Focus();
                return;
            }

            // An update needs both the "Update" caption and a positive Doc_Id, plus the user's
            // confirmation; answering no leaves the form as it is.
            if (btnSaveDocument.Text == "Update" && Doc_Id > 0)
            {
                if (getSettings.Message_Confirmation("Are you sure you want to update this document type?") == DialogResult.Yes)
                {
                    iResult = dbsync.Myquery("UPDATE Document_Type SET Doc_Type='" + s + "' WHERE Doc_Id=" + Doc_Id);
                    t1 = "Updated"; t2 = "Updating";
                }
                else
                    return;
            }
            else
            {
                // A name that exists only as a Status=1 row, which is how btnDeleteDocument_Click
                // marks deletions, is reactivated by setting Status back to 0 instead of inserting
                // a new row.
                if (GetData.IsAlreadyExist("Doc_Type", "Document_Type", "Doc_Type='" + s + "'  AND Doc_Id<>" + Doc_Id + " AND Status=1"))
                    iResult = dbsync.Myquery("UPDATE Document_Type SET Status=0 WHERE Doc_Type='" + s + "'  AND Doc_Id<>" + Doc_Id + " AND Status=1");
                else
                {
                    // Doc_Id is replaced by the value from maxID.MaxID before the insert.
                    Doc_Id = maxID.MaxID("Document_Type", "Doc_Id");
                    iResult = dbsync.Myquery("INSERT INTO Document_Type(Doc_Id,Doc_Type) VALUES(" + Doc_Id + ",'" + s + "')");
                }
            }

            // A result of 1 clears the document form; anything else shows the error and keeps the
            // text for another try.
            if (iResult == 1)
            {
                getSettings.Message_Success_Info("Document Type " + t1 + " Successfully.");
                clearDocument();
            }
            else
            {
                getSettings.Message_Error("Error In " + t2 + " Document Type.");
                txtDocumentType.Focus();
            }
        }

        private void btnClearDocument_Click(object sender, EventArgs e)
        {
            clearDocument();
        }

        private void btnDeleteDocument_Click(object sender, EventArgs e)
        {
            if (string.IsNullOrEmpty(txtDocumentType.Text.Trim()))
            {
                getSettings.Message_Warning("Please Select Document Type.");
                dgvDocumentType.Focus();
                return;
            }
            if (!getSettings.bIsDelete_UP) { getSettings.Message_UserPermission("Delete"); return; }

            // iResult stays 0 unless the update branch runs, so deleting outside update mode ends
            // in the error message.
            int iResult = 0;
            if (btnSaveDocument.Text == "Update" && Doc_Id > 0)
            {
                if (getSettings.Message_Confirmation("Are you sure you want to delete this document type?") == DialogResult.Yes)
                {
                    // Deletion is soft: the row remains, with Status set to 1.
                    iResult = dbsync.Myquery("UPDATE Document_Type SET Status=1 WHERE Doc_Id=" + Doc_Id);
                }
                else
                    return;
            }

            if (iResult == 1)
            {
                getSettings.Message_Success_Info("Document Type Deleted Successfully.");
                clearDocument();
            }
            else
            {
                getSettings.Message_Error("Error In Deleting Document Type.");
                txtDocumentType.Focus();
            }
        }

        private void dgvDocumentType_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex == -1) return;
            btnSaveDocument.Text = "Update";
            btnDeleteDocument.Enabled = true;

            // Cells are read by column name, so the row is matched by name rather than position.
            // The stored Doc_Id is used by both save and delete.
            Doc_Id = Convert.ToInt32(dgvDocumentType.Rows[e.RowIndex].Cells["Doc_Id"].FormattedValue);
            txtDocumentType.Text = dgvDocumentType.Rows[e.RowIndex].Cells["Doc_Type"].FormattedValue.ToString();
        }

        protected override void Dispose(bool disposing)
        {
            // The designer's components container is released only when disposing is true and it
            // exists; the base Form handles the rest.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #endregion Methods
    }
}
