/*
 * A staff salary payment search screen. The user enters part of a first and/or last name and a
 * payment date range, then presses Go. btnGo_Click resolves names to TrainerIDs, reads matching
 * rows from StaffPaymentTable, and looks up each payment's names. It puts the results into a grid
 * whose PayID and TrainerID columns are hidden. Double-clicking a row reads those hidden IDs back
 * and opens frmTrainerSalary in update mode for that payment. The static iSUpdate flag is shared
 * by every instance and silences the warning for an empty date-only search.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;
using VELLENO.Class;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
public partial class frmSalarySearch : Form
{
	DataSync dbsync = new DataSync();
	clsID maxID = new clsID();
	/// <summary>
	/// Every query on this form goes through GetData. The two-argument getInfo returns a DataSet
	/// read through Tables[0]. The one-argument form returns a single value as a string.
	/// </summary>
	clsGetData GetData = new clsGetData();
	Validation val = new Validation();
	ObjectClass obj = new ObjectClass();

	/// <summary>
	/// Set true once a search has put at least one row into the grid.
	/// </summary>
	bool GoClick = false;
	/// <summary>
	/// Static, so one value is shared across all open instances. When true, the date-only search
	/// returns without showing its no-record warning.
	/// </summary>
	public static bool iSUpdate = false;
	int payID = 0;

	public frmSalarySearch()
	{
		InitializeComponent();
	}

	private void frmSalarySearch_Resize(object sender, EventArgs e)
	{
		// Runs on every resize, so the layout follows the current form size.
		val.SetFrmSize(this);
	}

	private void frmSalarySearch_Load(object sender, EventArgs e)
	{
		int month = System.DateTime.Today.Month;
		string string_year = System.DateTime.Today.Year.ToString();

		getSettings.AvoidOverWriteOnGrid(dgvTrainerList);

		// Both pickers use the app-wide date format from s_sDateFormat. The grid's Payment Date
		// text is formatted with the same string.
		dtFromDate.Format = DateTimePickerFormat.Custom;
		dtFromDate.CustomFormat = getSettings.s_sDateFormat;
		dtToDate.Format = DateTimePickerFormat.Custom;
		dtToDate.CustomFormat = getSettings.s_sDateFormat;
		dgvTrainerList.Refresh();
	}

	/// <summary>
	/// Clears the grid, builds a comma list of TrainerIDs from the name boxes and the payment-type
	/// tables, then queries StaffPaymentTable for the date range. It then builds a seven-column
	/// table, one row per payment, and binds it to the grid.
	/// </summary>
	public void btnGo_Click(object sender, EventArgs e)
	{
		// Unbinding first means an early return leaves an empty grid rather than the previous
		// search's rows.
		dgvTrainerList.DataSource = null;
		DataSet ds_Trainer = new DataSet();
		DataSet ds_Fixed = new DataSet();
		DataSet ds_PerStud = new DataSet();
		DataSet ds_Hourly = new DataSet();
		DataSet ds_PerStudPerMonth = new DataSet();
		DataSet ds_FixedPlus = new DataSet();
		DataSet ds_Course = new DataSet();
		DataSet ds_SalSlab = new DataSet();
		DataSet ds_StafPay = new DataSet();
		ds_StafPay.Clear();
		// The ID list starts as "0", so the IN clauses below never receive an empty list. Each
		// found ID is appended followed by a comma, and TrimEnd(',') strips the last comma before
		// the list is used. With no name match the list stays "0" and the clause becomes IN (0).
		String sTrainerNM_ID = "0";

		//search by staff Name
		if (txtTFName.Text != "" && txtTLName.Text != "")
		{
			// With both names given, each must appear somewhere in its own column (LIKE '%text%',
			// joined by AND). Single quotes are doubled so a name containing an apostrophe stays
			// inside the SQL string literal.
			ds_Trainer = GetData.getInfo("Select TrainerID from TrainerDetails where F_Name like '%" + txtTFName.Text.Replace("'", "''") + "%' And L_Name like '%" + txtTLName.Text.Replace("'", "''") + "%'", "TrainerDetails");
			if (ds_Trainer.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_Trainer.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_Trainer.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}
		}
		else if (txtTFName.Text != "" || txtTLName.Text != "")
		{
			if (txtTFName.Text != "")
			{
				ds_Trainer = GetData.getInfo("Select TrainerID from TrainerDetails where F_Name like '%" + txtTFName.Text.Replace("'", "''") + "%'", "TrainerDetails");
				if (ds_Trainer.Tables[0].Rows.Count >= 1)
				{
					for (int iRow = 0; iRow < ds_Trainer.Tables[0].Rows.Count; iRow++)
					{
						sTrainerNM_ID = sTrainerNM_ID + ds_Trainer.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
					}
				}
			}
			else if (txtTLName.Text != "")
			{
				ds_Trainer = GetData.getInfo("Select TrainerID from TrainerDetails where L_Name like '%" + txtTLName.Text.Replace("'", "''") + "%'", "TrainerDetails");
				if (ds_Trainer.Tables[0].Rows.Count >= 1)
				{
					for (int iRow = 0; iRow < ds_Trainer.Tables[0].Rows.Count; iRow++)
					{
						sTrainerNM_ID = sTrainerNM_ID + ds_Trainer.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
					}
				}
			}
		}
		else
		{
			sTrainerNM_ID = "0";
		}
		//end search by staff Name

		//search for payment details to get staff payment
		if (txtTFName.Text != "" || txtTLName.Text != "")
		{
			// Each of the six payment-type tables is filtered by the list as it stands at that
			// moment, and its matches are appended again. The list therefore grows with repeated
			// IDs, which an IN clause tolerates.
			ds_Fixed = GetData.getInfo("Select TrainerID from PaymentTypeWise_Fixed where TrainerID in (" + sTrainerNM_ID.TrimEnd(',') + ")", "PaymentTypeWise_Fixed");
			if (ds_Fixed.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_Fixed.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_Fixed.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}

			ds_Hourly = GetData.getInfo("Select TrainerID from PaymentTypeWise_Hourly where TrainerID in (" + sTrainerNM_ID.TrimEnd(',') + ")", "PaymentTypeWise_Hourly");
			if (ds_Hourly.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_Hourly.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_Hourly.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}
			ds_PerStudPerMonth = GetData.getInfo("Select TrainerID from PaymentTypeWise_PerStudPerMonth where TrainerID in (" + sTrainerNM_ID.TrimEnd(',') + ")", "PaymentTypeWise_PerStudPerMonth");
			if (ds_PerStudPerMonth.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_PerStudPerMonth.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_PerStudPerMonth.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}

			ds_FixedPlus = GetData.getInfo("Select TrainerID from PaymentTypeWise_FixedPlusComm where TrainerID in (" + sTrainerNM_ID.TrimEnd(',') + ")", "PaymentTypeWise_FixedPlusComm");
			if (ds_FixedPlus.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_FixedPlus.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_FixedPlus.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}

			ds_Course = GetData.getInfo("Select TrainerID from PaymentTypeWise_Course where TrainerID in (" + sTrainerNM_ID.TrimEnd(',') + ")", "PaymentTypeWise_Course");
			if (ds_Course.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_Course.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_Course.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}

			ds_SalSlab = GetData.getInfo("Select TrainerID from PaymentTypeWise_SalarySlab where TrainerID in (" + sTrainerNM_ID.TrimEnd(',') + ")", "PaymentTypeWise_SalarySlab");
			if (ds_SalSlab.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_SalSlab.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_SalSlab.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}
			if (sTrainerNM_ID == "")
			{
				getSettings.Message_Warning("There is no matching record for particular month of year.");
				dgvTrainerList.DataSource = null;
				groupBox1.Text = "Staff List";
				return;
			}
		}
		else
		{
			// With no name given, the IDs from all six payment-type tables are still collected.
			// The date-only query below filters on dates alone.
			ds_Fixed = GetData.getInfo("Select TrainerID from PaymentTypeWise_Fixed ", "PaymentTypeWise_Fixed");
			if (ds_Fixed.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_Fixed.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_Fixed.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}

			ds_Hourly = GetData.getInfo("Select TrainerID from PaymentTypeWise_Hourly ", "PaymentTypeWise_Hourly");
			if (ds_Hourly.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_Hourly.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_Hourly.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}
			ds_PerStudPerMonth = GetData.getInfo("Select TrainerID from PaymentTypeWise_PerStudPerMonth ", "PaymentTypeWise_PerStudPerMonth");
			if (ds_PerStudPerMonth.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_PerStudPerMonth.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_PerStudPerMonth.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}


			ds_FixedPlus = GetData.getInfo("Select TrainerID from PaymentTypeWise_FixedPlusComm ", "PaymentTypeWise_FixedPlusComm");
			if (ds_FixedPlus.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_FixedPlus.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_FixedPlus.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}


			ds_Course = GetData.getInfo("Select TrainerID from PaymentTypeWise_Course ", "PaymentTypeWise_Course");
			if (ds_Course.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_Course.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_Course.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}

			ds_SalSlab = GetData.getInfo("Select TrainerID from PaymentTypeWise_SalarySlab ", "PaymentTypeWise_SalarySlab");
			if (ds_SalSlab.Tables[0].Rows.Count >= 1)
			{
				for (int iRow = 0; iRow < ds_SalSlab.Tables[0].Rows.Count; iRow++)
				{
					sTrainerNM_ID = sTrainerNM_ID + ds_SalSlab.Tables[0].Rows[iRow].ItemArray[0].ToString() + ",";
				}
			}
			if(sTrainerNM_ID == "")
			{
				getSettings.Message_Warning("There is no matching record for particular month of year.");
				dgvTrainerList.DataSource = null;
				groupBox1.Text = "Staff List";
				return;
			}
		}
		//end search for payment details to get staff payment

		if (txtTFName.Text == "" && txtTLName.Text == "") //search by date only
		{
			// Only dates filter here. get_set_Date_MMddyyyy formats each picker date and #
			// delimits it as a date literal. Value.Date drops the time of day, and BETWEEN
			// includes both end dates.
			ds_StafPay = GetData.getInfo("Select TrainerID,PaymentDate, NetPayment,PayID from StaffPaymentTable where PaymentDate between #" + getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date) + "# And #" + getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date) + "# order by PaymentDate DESC", "StaffPaymentTable");
			if (ds_StafPay.Tables[0].Rows.Count == 0)
			{
				// Only this date-only path checks for zero rows. A named search with no payments
				// reaches the else branch at the end instead.
				if (!iSUpdate) getSettings.Message_Warning("There is no matching record.");
				dgvTrainerList.DataSource = null;
				dgvTrainerList.Refresh();
				groupBox1.Text = "Staff List";
				return;
			}
		}
		else  //search by date & other details
		{
			// Restricts the payments to the collected TrainerIDs as well as the date range.
			ds_StafPay = GetData.getInfo("Select TrainerID,PaymentDate, NetPayment,PayID from StaffPaymentTable where TrainerID in(" + sTrainerNM_ID.TrimEnd(',') + ") And PaymentDate between #" + getSettings.get_set_Date_MMddyyyy(dtFromDate.Value.Date) + "# And #" + getSettings.get_set_Date_MMddyyyy(dtToDate.Value.Date) + "# order by PaymentDate DESC", "StaffPaymentTable");
		}
		DataTable dtGrd = new DataTable("TableName");
		dtGrd.Rows.Clear();
		if (ds_StafPay.Tables[0].Rows.Count > 0)
			groupBox1.Text = "Total " + ds_StafPay.Tables[0].Rows.Count + " payment(s) found";

		// obj1 holds the column names and obj2 their type tags. MakeNewDataTble builds a
		// seven-column table from them, and the indexes 0 to 6 match the dtnew assignments in the
		// loop below.
		object[] obj1 = new object[7];
		object[] obj2 = new object[7];
		DataSet ds_Tname = new DataSet();

		obj1[0] = "PayID";
		obj1[1] = "TrainerID";
		obj1[2] = "Payment Date";
		obj1[3] = "First Name";
		obj1[4] = "Middle Name";
		obj1[5] = "Last Name";
		obj1[6] = "Net Payment";
		obj2[0] = "int";
		obj2[1] = "int";
		obj2[2] = "str";
		obj2[3] = "str";
		obj2[4] = "str";
		obj2[5] = "str";
		obj2[6] = "str";
		dtGrd = GetData.MakeNewDataTble("td", obj1, obj2, 7);
		object[] obj4 = new object[3];
		DataSet ds_Trname = new DataSet();

		// Runs one TrainerDetails query per payment and reads Rows[0] directly, so every payment's
		// TrainerID is expected to have a TrainerDetails row. The payment row's ItemArray follows
		// the SELECT order: 0 TrainerID, 1 PaymentDate, 2 NetPayment, 3 PayID.
		for (int iRow = 0; iRow < ds_StafPay.Tables[0].Rows.Count; iRow++)
		{
			DataRow dtnew = dtGrd.NewRow();
			ds_Tname = GetData.getInfo("Select TrainerID,F_Name, M_Name, L_Name from TrainerDetails where TrainerID in(" + ds_StafPay.Tables[0].Rows[iRow].ItemArray[0] + ")", "TrainerDetails");
			dtnew[0] = ds_StafPay.Tables[0].Rows[iRow].ItemArray[3];
			dtnew[1] = ds_Tname.Tables[0].Rows[0].ItemArray[0];
			DateTime dt = new DateTime();
			dt = Convert.ToDateTime(ds_StafPay.Tables[0].Rows[iRow].ItemArray[1]);
			// The date is stored as formatted text, so sorting by this column compares strings,
			// not dates.
			dtnew[2] = dt.ToString(getSettings.s_sDateFormat);

			dtnew[3] = ds_Tname.Tables[0].Rows[0].ItemArray[1];
			dtnew[4] = ds_Tname.Tables[0].Rows[0].ItemArray[2];
			dtnew[5] = ds_Tname.Tables[0].Rows[0].ItemArray[3];
			dtnew[6] = ds_StafPay.Tables[0].Rows[iRow].ItemArray[2];
			dtGrd.Rows.Add(dtnew);
		}
		if (dtGrd.Rows.Count > 0)
		{
			dgvTrainerList.DataSource = dtGrd;
			dgvTrainerList.TabIndex = 1;
			// PayID and TrainerID stay in the bound table but are hidden. The double-click handler
			// reads them from columns 0 and 1.
			dgvTrainerList.Columns[0].Visible = false;
			dgvTrainerList.Columns[1].Visible = false;
			// Sorting by TrainerID groups each staff member's payments together and replaces the
			// query's newest-first date order.
			dgvTrainerList.Sort(dgvTrainerList.Columns[1], ListSortDirection.Ascending);
			GoClick = true;
		}
		else
		{
			// Reached when the query returned no payments; the count in this caption is then 0.
			groupBox1.Text = "Total " + ds_StafPay.Tables[0].Rows.Count + " payments(s) found";
			getSettings.Message_Warning("No payment available.");
		}
	}

	private void btnClose_Click(object sender, EventArgs e)
	{
		Close();
	}

	private void btnClear_Click(object sender, EventArgs e)
	{
		txtTFName.Text = "";
		txtTLName.Text = "";
		dtFromDate.Format = DateTimePickerFormat.Custom;
		dtFromDate.CustomFormat = getSettings.s_sDateFormat;
		// Both pickers reset to today, so a Go right after Clear searches only today's payments.
		dtFromDate.Value = DateTime.Now;
		dtToDate.Format = DateTimePickerFormat.Custom;
		dtToDate.CustomFormat = getSettings.s_sDateFormat;
		dtToDate.Value = DateTime.Now;
		dgvTrainerList.DataSource = null;
		groupBox1.Text = "Total 0 payments(s) found";
	}

	private void dgvTrainerList_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
	{
		// A double-click on the column header reports row index -1 and is ignored.
		if (e.RowIndex == -1)
		{
			return;
		}

		if (e.RowIndex >= 0)
		{
			frmTrainerSalary frmTrSal = new frmTrainerSalary(this);
			frmTrSal.isupdate = true;

			// The hidden columns give the payment and trainer keys.
			frmTrSal.payID = Convert.ToInt32(dgvTrainerList.Rows[e.RowIndex].Cells[0].Value);
			string PayDate = dgvTrainerList.Rows[e.RowIndex].Cells[2].Value.ToString();
			// The cell text read on the line above is replaced by the stored PaymentDate fetched
			// by PayID. DateTime.Parse then gets that stored value instead of the custom display
			// format.
			PayDate = GetData.getInfo("SELECT PaymentDate FROM StaffPaymentTable WHERE PayId=" + frmTrSal.payID);
			frmTrSal.payDate = DateTime.Parse(PayDate);

			frmTrSal.trainerID = Convert.ToInt32(dgvTrainerList.Rows[e.RowIndex].Cells[1].Value);
			// The salary form opens under the same MDI parent as this search form, and the
			// constructor call passes it this form.
			frmTrSal.MdiParent = this.MdiParent;
			frmTrSal.Show();
		}
	}
}
}
