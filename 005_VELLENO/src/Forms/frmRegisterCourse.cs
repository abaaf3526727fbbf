/*
 * Lets the user tick courses for the student chosen on frmStudentRegistrations, keeps the fee, tax
 * and total both in three labels and in static fields, and saves the registration. Load and
 * Activated call setCourseSelection, which binds the course grid and pre-ticks each row whose id
 * is in frmStudentRegistrations.idarr. Each tick or untick in the grid then adds or removes one
 * course's fee and tax. Saving reads the ticked rows and the label texts, writes StudentCourse and
 * StudFeeDetails rows through DataSync and updates StudentReg. The Payment button, disabled at
 * design time, is enabled only when both of the last two results are 1.
 */
using System;
using System.Data;
using System.Windows.Forms;
using VELLENO.GateWay;
using VELLENO.Class;
using VELLENO.UserComponents;


namespace VELLENO.Forms
{
    public partial class frmRegisterCourse : Form
    {
		/// <summary>
		/// Static, so one set of values is shared by every instance of this form. Load,
		/// setCourseSelection and clear reset all three, and every change to them is matched by a
		/// change to the labels.
		/// </summary>
		public static float totalamt = 0;
		public static int fees = 0;
		public static float tax = 0;
        clsID maxID = new clsID();
        clsGetData GetData = new clsGetData();
        Validation val = new Validation();

        /// <summary>
        /// Parsed once, when the form is constructed. Later changes to getSettings.stax are not
        /// seen by this instance, and a non-numeric setting makes construction throw.
        /// </summary>
        double taxrate = Convert.ToDouble(getSettings.stax);
        int fees1 = 0;
        float tax1 = 0;
        int ID = 0;
        int StdFeesID = 0;
        DataSync dbsync = new DataSync();
        int result = 0;
        int result1 = 0;
        /// <summary>
        /// The idarr array reference seen by the last setCourseSelection. Activated compares it by
        /// reference to decide whether to reload.
        /// </summary>
        object loadedIdarr = null;

        public frmRegisterCourse()
        {
            InitializeComponent();
        }

        private void frmRegisterCourse_Resize(object sender, EventArgs e)
        {
            val.SetFrmSize(this);
        }
        private void frmRegisterCourse_Load(object sender, EventArgs e)
        {
			fees = 0;
			tax = 0;
			totalamt = 0;
            lblTax.Text = getSettings.stax;
            setCourseSelection();
            
        }

        private void setCourseSelection()
        {
            lblFees.Text = "0";
            txtTaxAmount.Text = "0";
            txtTotalAmount.Text = "0";
            fees1 = 0;
			fees = 0;
			totalamt = 0;
            tax1 = 0;
			tax = 0;

            // Recorded before loading, so that the next Activated treats this selection as
            // current.
            loadedIdarr = frmStudentRegistrations.idarr;
            DataSet ds = new DataSet();
            ds = GetData.GetDataAsOut("Course");
            dgCourse.DataSource = ds;
            dgCourse.DataMember = ds.Tables[0].ToString();
            // Cell 0 is the designer's Select checkbox, and the bound columns follow it. Column 1
            // holds the id that is matched against idarr, and column 3 holds the fee.
            dgCourse.Columns[1].Visible = false;
            for (int i = 0; i < dgCourse.RowCount; i++)
            {
                string s;
                foreach (string id in frmStudentRegistrations.idarr)
                {
                    s = id;
                    if (s == dgCourse.Rows[i].Cells[1].Value.ToString())
                    {
                        dgCourse.Rows[i].Cells[0].Value = true;
                        fees1 = Convert.ToInt32(dgCourse.Rows[i].Cells[3].Value);
                        // Tax is worked out per course and added to the tax label. For example,
                        // with a rate of 10, fees of 1000 and 500 give fees of 1500, tax of
                        // 100+50=150 and a total of 1650.
                        tax1 = Convert.ToSingle((fees1 * taxrate) / 100);
                        lblFees.Text = Convert.ToString(Convert.ToInt32(lblFees.Text) + fees1);
                        txtTaxAmount.Text = Convert.ToString(Convert.ToSingle(txtTaxAmount.Text.Trim()) + tax1);
                        txtTotalAmount.Text = Convert.ToString(Convert.ToSingle(lblFees.Text.Trim()) + Convert.ToSingle(txtTaxAmount.Text.Trim()));
						fees = Convert.ToInt32(lblFees.Text.Trim());
						tax = Convert.ToSingle(txtTaxAmount.Text.Trim());
						totalamt = Convert.ToSingle(txtTotalAmount.Text.Trim());
                    }
                }
            }
        }
        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }
        private void btnSave_Click(object sender, EventArgs e)
        {
	
			object[] value = new object[5];
            object[] value1 = new object[5];
            object[] columns = { "StudId", "CourseId" };
            object[] values = new object[2];
            value[0] = "StudFeeID";
            value[1] = "StudID";
            value[2] = "CourseFee";
            value[3] = "Tax";
            value[4] = "TotalAmt";
 
            // The id written as StudFeeID in the fee row below.
            StdFeesID = maxID.MaxID("StudFeeDetails", "StudFeeID");
            ID = frmStudentRegistrations.ID;
            for (int i = 0; i < dgCourse.RowCount; i++)
            {
                // EditedFormattedValue is read so that a tick the user has not yet committed still
                // counts.
                string Slectedvalue = dgCourse.Rows[i].Cells[0].EditedFormattedValue.ToString();
                if (Slectedvalue == "True")
                {
                    values[0] = ID;
                    values[1] = dgCourse.Rows[i].Cells[1].Value.ToString();
                    result1 = dbsync.SaveData("StudentCourse", columns, values, 1);
                }
            }
            
            value1[0] = StdFeesID;
            value1[1] = ID;
            value1[2] = Convert.ToInt32(lblFees.Text.Trim());
            value1[3] = Convert.ToSingle(txtTaxAmount.Text.Trim());
            value1[4] = Convert.ToSingle(txtTotalAmount.Text.Trim());
            // The amounts are parsed back from the label texts, so the saved figures match what
            // the user sees.
            result = dbsync.SaveData("StudFeeDetails", value, value1, 4);
            if (result == 1)
            {
                object[] v = new object[2];
                object[] id = new object[2];
                v[0] = "StudID";
                id[0] = ID;
                v[1] = "Reg";
                id[1] = 1;
                // Sets Reg to 1 for this student. Success is reported only if both the fee save
                // and this update return 1.
                result = dbsync.UpdateTable("StudentReg", v, id, 1);
                if (result == 1)
                {
                    getSettings.Message_Success_Info("Record Saved Successfully.");
                    cmdPayment.Enabled = true;
                }
            }
        }
        private void dgCourse_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // A RowIndex of -1 is a header click, which has no course row to total.
            if (e.RowIndex == -1)
                return;

            int CurRow;

            CurRow = e.RowIndex;

            if (e.ColumnIndex == 0)
            {
                string Slectedvalue = dgCourse.Rows[CurRow].Cells[0].EditedFormattedValue.ToString();
                try
                {
                    // "False" means the box is being ticked now. Tax is then recomputed on the
                    // whole running fee, while the else branch subtracts only this course's tax.
                    // Both give the same result apart from float rounding. For example, at a rate
                    // of 10, with 1000 ticked, ticking 500 gives 1500/150/1650, and then unticking
                    // 1000 gives 500/50/550.
                    if (Slectedvalue == "False")
                    {
                        fees = fees + Convert.ToInt32(dgCourse.Rows[CurRow].Cells[3].Value);
                        tax = Convert.ToSingle((fees * taxrate) / 100);
                        totalamt = Convert.ToSingle(tax + fees);
                        txtTaxAmount.Text = Convert.ToString(tax);
                        lblFees.Text = Convert.ToString(fees);
                        txtTotalAmount.Text = Convert.ToString(totalamt);
                        // The cell edit is ended before Value is set explicitly, so that the
                        // pending edit does not overwrite the assigned state.
                        dgCourse.EndEdit();
                        dgCourse.Rows[CurRow].Cells[0].Value = true;
                    }
                    else
                    {
                        fees1 = Convert.ToInt32(dgCourse.Rows[CurRow].Cells[3].Value);
                        tax1 = Convert.ToSingle((fees1 * taxrate) / 100);
                        lblFees.Text = Convert.ToString(Convert.ToInt32(lblFees.Text.Trim()) - fees1);
                        txtTaxAmount.Text = Convert.ToString(Convert.ToSingle(txtTaxAmount.Text.Trim()) - tax1);
                        txtTotalAmount.Text = Convert.ToString(Convert.ToSingle(lblFees.Text.Trim()) + Convert.ToSingle(txtTaxAmount.Text.Trim()));
                        fees = Convert.ToInt32(lblFees.Text.Trim());
                        tax = Convert.ToSingle(txtTaxAmount.Text.Trim());
                        totalamt = Convert.ToSingle(txtTotalAmount.Text.Trim());
                        dgCourse.EndEdit();
                        dgCourse.Rows[CurRow].Cells[0].Value = false;
                    }
                
                }
                catch (Exception)
                {
                    // If a conversion fails, the handler ends here. The labels and fields keep
                    // whatever was written before the failure.
                    CurRow = dgCourse.CurrentRow.Index;
                }
            }
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            clear();
        }

        private void clear()
        {
            // Unticks every row but leaves loadedIdarr alone, so Activated does not restore the
            // preloaded selection while idarr stays the same array.
            for (int i = 0; i < dgCourse.Rows.Count; i++)
            {
                dgCourse.Rows[i].Cells[0].Value = false;
            }
            lblFees.Text = "0";
            txtTaxAmount.Text = "0";
            txtTotalAmount.Text = "0";
            fees1 = 0;
			fees = 0;
			totalamt = 0;
            tax1 = 0;
			tax = 0;
        }

        /// <summary>
        /// Activated fires every time the form regains focus; the selection and totals are rebuilt
        /// only when the preloaded course list has been replaced since the last load.
        /// </summary>
        private void frmRegisterCourse_Activated(object sender, EventArgs e)
        {
            if (!ReferenceEquals(loadedIdarr, frmStudentRegistrations.idarr))
                setCourseSelection();
        }

        private void cmdPayment_Click(object sender, EventArgs e)
        {
            // Opens the payment form as a child of this form's MDI parent. The ObjectClass
            // instance holds the reference to it.
            ObjectClass obj = new ObjectClass();
            obj.studPay = new frmPayment();
            obj.studPay.MdiParent = this.MdiParent;
            obj.studPay.Show();
        }
    }
}
