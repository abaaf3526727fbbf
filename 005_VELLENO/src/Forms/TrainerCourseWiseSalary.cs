/*
 * Lets a user record payments to one staff member for the courses of one batch. The caller sets
 * trainerID, batchID, the two names and PaymentDate before the form loads. Load then builds two
 * grids: the editable fee grid, from Batch, SubjectCourse, course, TrainerCourseFeePay and past
 * PaymentTypeWise_Course totals, and a history grid of every PaymentTypeWise_Course row for the
 * trainer. The user types amounts into the Current Payment column, Calculate previews new advance
 * and balance figures from the hidden Temp columns, and Save inserts one PaymentTypeWise_Course
 * row per nonzero amount. arrBalance holds each grid row's balance from load, in row order, and
 * both buttons check the typed amounts against it. A successful save passes the last history
 * amount and some flags back through static members of frmTrainerSalary and closes the form with
 * OK.
 */
using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using VELLENO.Class;

namespace VELLENO.Forms
{
	public class TrainerCourseWiseSalary : System.Windows.Forms.Form
	{
		/// <summary>
		/// Set by the caller before the form is shown; Load copies it into the date picker, which
		/// is disabled, so Save always uses this date unless the ValueChanged handler pulls a
		/// future date back to today.
		/// </summary>
		public System.DateTime PaymentDate;
		private System.Windows.Forms.DateTimePicker dtPaymentDate;
		private System.Windows.Forms.Label lblPayDate;
		private System.Windows.Forms.GroupBox grpbPayment;
		private System.Windows.Forms.DataGridView dgvPaymentEntry;
		private System.Windows.Forms.GroupBox grpbPaymentDetails;
		private System.Windows.Forms.DataGridView dgvShowPayments;
		private VELLENO.UserComponents.ComButton btnSave;
		private System.Windows.Forms.Label lblTotalPayment;
		private System.Windows.Forms.Label lblTDS;
		private System.Windows.Forms.TextBox txtTotalPayment;
		private System.Windows.Forms.TextBox txtTDS;
		private System.Windows.Forms.Label lblPercentSign;
		private VELLENO.UserComponents.ComButton btnCalculate;
		private VELLENO.UserComponents.ComButton btnClose;
		private System.Windows.Forms.Label lblTrainerName;
		private System.Windows.Forms.Label lblShowTrainerName;
		private System.Windows.Forms.Label lblBatchName;
		private System.Windows.Forms.Label lblShowBatchName;
		/// <summary>
		/// Per-row scratch value in funFillCourseFees_dgv holding the fee just read, or 0 when
		/// TrainerCourseFeePay has no row.
		/// </summary>
		private int subjectFees = 0;
		/// <summary>
		/// Running total shown in txtTotalPayment. Loading adds every past advance, and Calculate
		/// resets it to 0 and sums the Advance column of rows with a nonzero current payment.
		/// </summary>
		private int totalPayment = 0;
		/// <summary>
		/// Return value of the last SaveData call in the Save loop; only a value of 1 makes the
		/// form report success and close.
		/// </summary>
		private int result = 0;
		Validation val = new VELLENO.Class.Validation();
		clsGetData GetData = new VELLENO.Class.clsGetData();
		DataSync dbSync = new DataSync();
		clsID maxID = new clsID();
		/// <summary>
		/// trainerID, strTrainerName, strBatchName and batchID must be set by the caller before
		/// Load, since the queries and labels read them there.
		/// </summary>
		public int trainerID = 0;
		public string strTrainerName = "";
		public string strBatchName = "";
		public int batchID = 0;
		private System.Windows.Forms.Label label1;
		/// <summary>
		/// One int per fee-grid row, in the same order the rows were added: the fee minus past
		/// advances at load. Calculate never changes it, so repeated Calculate clicks are checked
		/// against the same figure.
		/// </summary>
		System.Collections.ArrayList arrBalance = new System.Collections.ArrayList();
		int ID = 0;

		private System.ComponentModel.IContainer components = null;

		public TrainerCourseWiseSalary()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

		}

		private void TrainerCourseWiseSalary_Load(object sender, System.EventArgs e)
		{
			lblShowBatchName.Text = strBatchName;
			lblShowTrainerName.Text = strTrainerName;

			// Shows the date in the application-wide format that the history grid also uses.
			this.dtPaymentDate.CustomFormat = getSettings.s_sDateFormat;
			this.dtPaymentDate.Format = DateTimePickerFormat.Custom;
			this.dtPaymentDate.Value = PaymentDate;

			this.funFillCourseFees_dgv(this.trainerID);
			this.funFillPaymentDetail_dgv();
			this.dgvShowPayments.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, FontStyle.Bold);
			this.dgvPaymentEntry.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, FontStyle.Bold);
		}		
		
		private void funFillCourseFees_dgv(int trainerID)
		{
			// Cleared first so that arrBalance index j lines up with grid row j after the rebuild.
			this.arrBalance.Clear();

			int courseID = 0;
			string courseName = "";
			string subjectName = "";
			DataSet ds=new DataSet();
			DataSet ds1=new DataSet();
			DataSet ds2=new DataSet();
			DataSet ds3=new DataSet();
			DataSet ds4=new DataSet();
			// Columns 7 and 8 keep the fee and past advance as loaded. Calculate overwrites the
			// visible Advance and Balance columns, so it recomputes from these copies and clicking
			// it twice does not add the payment twice.
			DataTable Courses = new DataTable("PayPerCourse");
			Courses.Columns.Add("SubjectIDS",System.Type.GetType("System.Int32"));
			Courses.Columns.Add("CourseName", System.Type.GetType("System.String"));
			Courses.Columns.Add("SubjectName", System.Type.GetType("System.String"));
			Courses.Columns.Add("PaymentAmt", System.Type.GetType("System.Int32"));
			Courses.Columns.Add("AdvancePayment", System.Type.GetType("System.Int32"));
			Courses.Columns.Add("Balance", System.Type.GetType("System.Int32"));
			Courses.Columns.Add("Payment", System.Type.GetType("System.Int32"));
			Courses.Columns.Add("TempPaymentAmt",System.Type.GetType("System.Int32"));
			Courses.Columns.Add("TempAdvancePayment", System.Type.GetType("System.Int32"));

			// Each returned nCourseID becomes one grid row and is later saved as SubID; no rows
			// leaves both grids built, but the fee grid empty.
			ds=GetData.getInfo("Select nCourseID from Batch where nInstructorID=" + trainerID + @" And nBatchID=" + batchID, "Batch"); //Get SUBJECT ID

			for (int i = 0; i< ds.Tables[0].Rows.Count; i++)
			{
				courseID = Convert.ToInt32(ds.Tables[0].Rows[i][0].ToString());

				// Expects a SubjectCourse row for the course ID; row 0 is read without a count
				// check, so none throws here.
				ds2=GetData.getInfo(@"Select Name,Course from SubjectCourse where CourseID=" + courseID + "","SubjectCourse"); //GET NAME FROM SUBJECTCOURSE
				subjectName = ds2.Tables[0].Rows[0][0].ToString();
				
				// The Course value from SubjectCourse is the key into course, whose Name fills the
				// Course column.
				ds3 = GetData.getInfo(@"Select Name,CourseID from course where CourseID=" + Convert.ToInt32(ds2.Tables[0].Rows[0][1].ToString()) + @"" ,"course");
				courseName = ds3.Tables[0].Rows[0][0].ToString();
				int nCourseId = Convert.ToInt32(ds3.Tables[0].Rows[0][1].ToString());

				DataRow dr=Courses.NewRow();

				dr[0]=courseID ;
				dr[1]=courseName ;
				dr[2]=subjectName;
				
				// The fee is column 3 of the first TrainerCourseFeePay row for this SubID; with no
				// row the fee and balance start at 0.
				ds1 = GetData.getInfo(@"Select * from TrainerCourseFeePay where SubID=" + Convert.ToInt32(ds.Tables[0].Rows[i][0].ToString()) + "","TrainerCourseFeePay");
				if (ds1.Tables[0].Rows.Count > 0)
				{
					this.subjectFees = Convert.ToInt32(ds1.Tables[0].Rows[0][3].ToString());
					dr[3] = this.subjectFees;
					dr["TempPaymentAmt"] = this.subjectFees;
				}
				else
				{
					this.subjectFees = 0;
					dr[3] = 0;
					dr["TempPaymentAmt"] = 0;
				}
				
				// Sums this trainer's past advances for the course. The group by gives at most one
				// row, and no row means nothing has been paid yet.
				ds4 =GetData.getInfo("Select subID,sum(AdvancePayment) from PaymentTypeWise_Course where trainerID=" + trainerID + " and SubID=" + courseID + " group by SubID","PaymentTypeWise_Course");

				if (ds4.Tables[0].Rows.Count > 0)
				{
					dr[4] = ds4.Tables[0].Rows[0][1].ToString();
					// Example: fee 5000 with past advances of 2000 gives a balance of 3000, stored
					// both here and in the Balance column.
					this.arrBalance.Add(Convert.ToInt32(dr[3]) - Convert.ToInt32(dr[4]));//PaymentAmt-AdvancePayment
					dr["TempAdvancePayment"] = ds4.Tables[0].Rows[0][1].ToString();
					dr[5] = Convert.ToInt32(dr[3]) - Convert.ToInt32(dr[4]);
					dr[6] = 0;
					totalPayment = totalPayment + Convert.ToInt32(ds4.Tables[0].Rows[0][1].ToString());
					this.txtTotalPayment.Text = totalPayment.ToString();
				}
				else
				{
					dr[4]=0;
					dr["TempAdvancePayment"] = 0;
					dr[5]= this.subjectFees;
					dr[6]=0;
					this.arrBalance.Add(this.subjectFees);
				}
				
				Courses.Rows.Add(dr);
			}
			
			// Columns 1–5 are read-only and 0, 7 and 8 hidden, so Current Payment (column 6) is
			// the only cell the user can edit.
			dgvPaymentEntry.DataSource = Courses;
			dgvPaymentEntry.Columns["SubjectIDS"].Visible = false;
			dgvPaymentEntry.Columns[1].HeaderText = "Course";
			dgvPaymentEntry.Columns[2].HeaderText = "Subject";
			dgvPaymentEntry.Columns[3].HeaderText = "Total Payment";
			dgvPaymentEntry.Columns[4].HeaderText = "Advance Payment";
			dgvPaymentEntry.Columns[6].HeaderText = "Current Payment";

			dgvPaymentEntry.Columns[1].ReadOnly = true;
			dgvPaymentEntry.Columns[2].ReadOnly = true;
			dgvPaymentEntry.Columns[3].ReadOnly = true;
			dgvPaymentEntry.Columns[4].ReadOnly = true;
			dgvPaymentEntry.Columns[5].ReadOnly = true;
			dgvPaymentEntry.Columns["TempPaymentAmt"].Visible = false;
			dgvPaymentEntry.Columns["TempAdvancePayment"].Visible = false;
			
		}

		private void btnSave_Click(object sender, System.EventArgs e)
		{
			object[] oFldName = new object[6];
			object[] oValues = new object[6];
			oFldName[0] = "ID";
            oFldName[1] = "TrainerID";
            oFldName[2] = "PayBatchWiseID";
            oFldName[3] = "PaymentDate";
			oFldName[4] = "SubID";
			oFldName[5] = "AdvancePayment";
			
			string msg = "Saved";

			// The check does not depend on i and the grid is not changed inside the loop, so it
			// either stops on the first pass before any insert or passes for every row.
			for (int i = 0; i < dgvPaymentEntry.Rows.Count; i++) 
			{
                if (funValCourseFees(false))
                {
                    getSettings.Message_Warning(" 'Payment' amount cannot be greater than the 'Balance' amount");
                    return;
                }
                else
                {
                    if (Convert.ToInt32(dgvPaymentEntry.Rows[i].Cells[6].Value) != 0)
                    {
                        // A new ID is fetched for each inserted row, so a save of several courses
                        // asks MaxID once per nonzero amount.
                        this.ID = this.maxID.MaxID("PaymentTypeWise_Course", "ID");
                        oValues[0] = this.ID;
                        oValues[1] = this.trainerID;
                        // PayBatchWiseID is always written as 0, and only the date part of the
                        // picker value is stored.
                        oValues[2] = 0;
                        DateTime dt = this.dtPaymentDate.Value;
                        oValues[3] = dt.Date;
                        oValues[4] = dgvPaymentEntry.Rows[i].Cells[0].Value;
                        oValues[5] = dgvPaymentEntry.Rows[i].Cells[6].Value;

                        this.result = this.dbSync.SaveData("PaymentTypeWise_Course", oFldName, oValues, 5);
                    }
                }
			}
			
			// When no row had a nonzero payment, result keeps its earlier value, so with the
			// initial 0 the form shows nothing and stays open.
			if(this.result == 1)
			{
				getSettings.Message_Success_Info("Staff Course Wise Salary " +  msg + " Successfully.");
				this.funClear();
				this.funFillPaymentDetail_dgv();

				// Only the last history row matches j + 1 == iIndex, so netFees gets that row's
				// amount; an empty history leaves netFees unchanged.
				int iIndex = dgvShowPayments.Rows.Count;
				for(int j=0; j<dgvShowPayments.Rows.Count; j++)
				{
					if(j + 1 == iIndex)
					{
						frmTrainerSalary.netFees = Convert.ToInt32(dgvShowPayments.Rows[j].Cells[2].Value);
					}
				}
				this.DialogResult = DialogResult.OK;
				frmTrainerSalary.deleteTypeWiseSalary = true;
				frmTrainerSalary.bDeleteCourse = true;
				this.Close();				
			}
		}

		private void btnCalculate_Click(object sender, System.EventArgs e)
		{
            // Reset so a second click recomputes the total instead of adding to the figure from
            // the last click.
            totalPayment = 0;
            if (funValCourseFees(true))
            {
                getSettings.Message_Warning(" 'Payment' amount cannot be greater than the 'Balance' amount");
            }
            else
            {

                for (int j = 0; j < dgvPaymentEntry.Rows.Count; j++)
                {
                    try
                    {
                        if (Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[6].Value) != 0)
                        {
                            // Compares the typed amount with the fee in hidden column 7, while
                            // funValCourseFees has already compared it with the load-time balance.
                            if (Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[6].Value) <= Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[7].Value))
                            {
                                if (Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[8].Value) != 0)
                                {
                                    // Example: fee 5000, past advance 2000, payment 1000 gives
                                    // Advance 3000 and Balance 2000, and adds 3000 to the total.
                                    dgvPaymentEntry.Rows[j].Cells[4].Value = Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[8].Value) + Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[6].Value);
                                    dgvPaymentEntry.Rows[j].Cells[5].Value = Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[7].Value) - (Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[8].Value) + Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[6].Value));
                                    totalPayment = totalPayment + Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[4].Value);
                                    this.txtTotalPayment.Text = totalPayment.ToString();
                                }
                                else
                                {
                                    dgvPaymentEntry.Rows[j].Cells[5].Value = Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[7].Value) - Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[6].Value);
                                    dgvPaymentEntry.Rows[j].Cells[4].Value = Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[6].Value);
                                    totalPayment = totalPayment + Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[4].Value);
                                    this.txtTotalPayment.Text = totalPayment.ToString();
                                }
                            }
                            else
                            {
                                getSettings.Message_Warning("Advance payment can not be greater than total payment.");
                                dgvPaymentEntry.Rows[j].Cells[6].Value = 0;
                                return;
                            }
                        }
                    }
                    catch { }
                }
            }
		}

		private void funFillPaymentDetail_dgv()
		{			
			DataSet ds=new DataSet();
			DataSet ds1=new DataSet();
			DataSet ds2=new DataSet();

			DataTable PaymentDetails=new DataTable("PaymentDetails");
			PaymentDetails.Columns.Add("PaymentDate",System.Type.GetType("System.String"));
			PaymentDetails.Columns.Add("CourseName", System.Type.GetType("System.String"));
			PaymentDetails.Columns.Add("PaymentAmt", System.Type.GetType("System.Int32"));
			
			// Filtered by trainer only, so payments from every batch appear; rows are listed in
			// the order the query returns them.
			ds=GetData.getInfo(@"Select * from PaymentTypeWise_Course where TrainerID=" + this.trainerID + "","PaymentTypeWise_Course");
			
			for (int i = 0; i< ds.Tables[0].Rows.Count; i++)
			{
				DataRow dr=PaymentDetails.NewRow();

				// Reads columns by position: date at 3, subject at 4, amount at 5. These are the
				// positions of PaymentDate, SubID and AdvancePayment in Save's field list.
				DateTime Date = Convert.ToDateTime(ds.Tables[0].Rows[i][3].ToString());

				dr[0]=Date.ToString(getSettings.s_sDateFormat);

				int SubjectID=Convert.ToInt32(ds.Tables[0].Rows[i][4].ToString());
				
				// The SubID is looked up the same way as in the fee grid, so the history shows the
				// SubjectCourse Name under the Course Name header.
				ds1 = GetData.getInfo(@"Select Name,Course from SubjectCourse where CourseID=" + SubjectID + @"","SubjectCourse");
				string subjectName = ds1.Tables[0].Rows[0][0].ToString();
				dr[1] = subjectName;

				dr[2]=ds.Tables[0].Rows[i][5].ToString();
				
				PaymentDetails.Rows.Add(dr);
			}

			dgvShowPayments.DataSource = PaymentDetails ;
			dgvShowPayments.Columns[0].HeaderText = "Payment Date";
			dgvShowPayments.Columns[1].HeaderText = "Course Name";
			dgvShowPayments.Columns[2].HeaderText = "Payment Amount";
		}

		/// <summary>
		/// Called after a successful save so that no amount is left in Current Payment.
		/// </summary>
		private void funClear()
		{
			this.txtTDS.Text = "";
			for (int i = 0; i < dgvPaymentEntry.Rows.Count; i++) 
			{
				dgvPaymentEntry.Rows[i].Cells[6].Value = 0;
			}
		}

		/// <summary>
		/// Returns true when any current payment is above its balance. The true argument means a
		/// call from Calculate, which checks the balance captured at load.
		/// </summary>
		private bool funValCourseFees(bool bIsFrmCalculate)
		{
			// Both branches run the same comparison, so the flag does not change the result.
			if (bIsFrmCalculate == true)
			{
                for (int j = 0; j < dgvPaymentEntry.Rows.Count; j++)
                {
                    // Compares against the balance captured at load, since an earlier Calculate
                    // has already taken the current payment off the grid's Balance column.
                    if (Convert.ToInt32(dgvPaymentEntry.Rows[j].Cells[6].Value) > Convert.ToInt32(arrBalance[j]))
                    {
                        return true;
                    }
                }
			}
			else
			{
                for (int k = 0; k < dgvPaymentEntry.Rows.Count; k++)
                {
                    if (Convert.ToInt32(dgvPaymentEntry.Rows[k].Cells[6].Value) > Convert.ToInt32(arrBalance[k]))
                    {
                        return true;
                    }
                }
			}

			return false;
		}

		private void dgvPaymentEntry_EditingControlShowing(object sender, DataGridViewEditingControlShowingEventArgs e)
		{
			// Attached to whatever editing control the grid shows; only Current Payment can be
			// edited, so in practice it filters that cell.
			e.Control.KeyPress += new KeyPressEventHandler(Control_KeyPress);

			
		}

		private void Control_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Lets through digits and backspace (character code 8) and drops every other key,
			// including minus signs and decimal points.
			if( !Char.IsDigit(e.KeyChar))
			{
				if((byte)e.KeyChar != 8 ) 
				{
					e.Handled = true ;
				}
			
			}
		}

		private void btnClose_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		#region Date Change
		private void dtPaymentDate_ValueChanged(object sender, System.EventArgs e)
		{
			// Keeps the payment date from going past today, including a future PaymentDate
			// supplied by the caller.
			if (dtPaymentDate.Value > DateTime.Today)
			{
				dtPaymentDate.Focus();
				dtPaymentDate.Value = DateTime.Today;
			}
		}
		#endregion

		private void set_UpdateData()
		{
		}

		/// <summary>
		/// Disposes the designer's component container, which owns the three ComButton instances,
		/// before the base form cleans up.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle1 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle2 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle3 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle4 = new System.Windows.Forms.DataGridViewCellStyle();
            System.Windows.Forms.DataGridViewCellStyle dataGridViewCellStyle5 = new System.Windows.Forms.DataGridViewCellStyle();
            this.dtPaymentDate = new System.Windows.Forms.DateTimePicker();
            this.lblPayDate = new System.Windows.Forms.Label();
            this.grpbPayment = new System.Windows.Forms.GroupBox();
            this.dgvPaymentEntry = new System.Windows.Forms.DataGridView();
            this.grpbPaymentDetails = new System.Windows.Forms.GroupBox();
            this.dgvShowPayments = new System.Windows.Forms.DataGridView();
            this.lblTotalPayment = new System.Windows.Forms.Label();
            this.lblTDS = new System.Windows.Forms.Label();
            this.txtTotalPayment = new System.Windows.Forms.TextBox();
            this.txtTDS = new System.Windows.Forms.TextBox();
            this.lblPercentSign = new System.Windows.Forms.Label();
            this.lblTrainerName = new System.Windows.Forms.Label();
            this.lblShowTrainerName = new System.Windows.Forms.Label();
            this.lblBatchName = new System.Windows.Forms.Label();
            this.lblShowBatchName = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
            this.btnCalculate = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.grpbPayment.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvPaymentEntry)).BeginInit();
            this.grpbPaymentDetails.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvShowPayments)).BeginInit();
            this.SuspendLayout();
            // 
            // dtPaymentDate
            // 
            this.dtPaymentDate.Enabled = false;
            this.dtPaymentDate.Location = new System.Drawing.Point(113, 62);
            this.dtPaymentDate.Name = "dtPaymentDate";
            this.dtPaymentDate.Size = new System.Drawing.Size(108, 20);
            this.dtPaymentDate.TabIndex = 2;
            this.dtPaymentDate.ValueChanged += new System.EventHandler(this.dtPaymentDate_ValueChanged);
            // 
            // lblPayDate
            // 
            this.lblPayDate.AutoSize = true;
            this.lblPayDate.Location = new System.Drawing.Point(8, 66);
            this.lblPayDate.Name = "lblPayDate";
            this.lblPayDate.Size = new System.Drawing.Size(80, 13);
            this.lblPayDate.TabIndex = 3;
            this.lblPayDate.Text = "Payment Date :";
            // 
            // grpbPayment
            // 
            this.grpbPayment.Controls.Add(this.dgvPaymentEntry);
            this.grpbPayment.Location = new System.Drawing.Point(6, 108);
            this.grpbPayment.Name = "grpbPayment";
            this.grpbPayment.Size = new System.Drawing.Size(627, 122);
            this.grpbPayment.TabIndex = 4;
            this.grpbPayment.TabStop = false;
            this.grpbPayment.Text = "Payment";
            // 
            // dgvPaymentEntry
            // 
            this.dgvPaymentEntry.AllowUserToAddRows = false;
            this.dgvPaymentEntry.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvPaymentEntry.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle1.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            dataGridViewCellStyle1.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvPaymentEntry.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle1;
            this.dgvPaymentEntry.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvPaymentEntry.EnableHeadersVisualStyles = false;
            this.dgvPaymentEntry.Location = new System.Drawing.Point(5, 16);
            this.dgvPaymentEntry.Name = "dgvPaymentEntry";
            dataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle2.BackColor = System.Drawing.Color.White;
            dataGridViewCellStyle2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            dataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.True;
            this.dgvPaymentEntry.RowHeadersDefaultCellStyle = dataGridViewCellStyle2;
            this.dgvPaymentEntry.RowHeadersVisible = false;
            dataGridViewCellStyle3.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvPaymentEntry.RowsDefaultCellStyle = dataGridViewCellStyle3;
            this.dgvPaymentEntry.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvPaymentEntry.Size = new System.Drawing.Size(612, 96);
            this.dgvPaymentEntry.TabIndex = 1;
            this.dgvPaymentEntry.EditingControlShowing += new System.Windows.Forms.DataGridViewEditingControlShowingEventHandler(this.dgvPaymentEntry_EditingControlShowing);
            // 
            // grpbPaymentDetails
            // 
            this.grpbPaymentDetails.Controls.Add(this.dgvShowPayments);
            this.grpbPaymentDetails.Location = new System.Drawing.Point(6, 266);
            this.grpbPaymentDetails.Name = "grpbPaymentDetails";
            this.grpbPaymentDetails.Size = new System.Drawing.Size(287, 122);
            this.grpbPaymentDetails.TabIndex = 5;
            this.grpbPaymentDetails.TabStop = false;
            this.grpbPaymentDetails.Text = "Payment Details";
            // 
            // dgvShowPayments
            // 
            this.dgvShowPayments.AllowUserToAddRows = false;
            this.dgvShowPayments.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells;
            this.dgvShowPayments.BackgroundColor = System.Drawing.Color.White;
            dataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft;
            dataGridViewCellStyle4.BackColor = System.Drawing.Color.Lavender;
            dataGridViewCellStyle4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F);
            dataGridViewCellStyle4.ForeColor = System.Drawing.Color.Purple;
            dataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight;
            dataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText;
            dataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.False;
            this.dgvShowPayments.ColumnHeadersDefaultCellStyle = dataGridViewCellStyle4;
            this.dgvShowPayments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvShowPayments.EnableHeadersVisualStyles = false;
            this.dgvShowPayments.Location = new System.Drawing.Point(5, 16);
            this.dgvShowPayments.Name = "dgvShowPayments";
            this.dgvShowPayments.RowHeadersVisible = false;
            dataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black;
            dataGridViewCellStyle5.SelectionBackColor = System.Drawing.Color.Beige;
            dataGridViewCellStyle5.SelectionForeColor = System.Drawing.Color.Black;
            this.dgvShowPayments.RowsDefaultCellStyle = dataGridViewCellStyle5;
            this.dgvShowPayments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
            this.dgvShowPayments.Size = new System.Drawing.Size(273, 95);
            this.dgvShowPayments.TabIndex = 2;
            // 
            // lblTotalPayment
            // 
            this.lblTotalPayment.AutoSize = true;
            this.lblTotalPayment.Location = new System.Drawing.Point(21, 245);
            this.lblTotalPayment.Name = "lblTotalPayment";
            this.lblTotalPayment.Size = new System.Drawing.Size(81, 13);
            this.lblTotalPayment.TabIndex = 7;
            this.lblTotalPayment.Text = "Total Payment :";
            // 
            // lblTDS
            // 
            this.lblTDS.AutoSize = true;
            this.lblTDS.Location = new System.Drawing.Point(23, 240);
            this.lblTDS.Name = "lblTDS";
            this.lblTDS.Size = new System.Drawing.Size(44, 13);
            this.lblTDS.TabIndex = 8;
            this.lblTDS.Text = "T.D.S. :";
            this.lblTDS.Visible = false;
            // 
            // txtTotalPayment
            // 
            this.txtTotalPayment.Enabled = false;
            this.txtTotalPayment.Location = new System.Drawing.Point(125, 242);
            this.txtTotalPayment.Name = "txtTotalPayment";
            this.txtTotalPayment.Size = new System.Drawing.Size(67, 20);
            this.txtTotalPayment.TabIndex = 9;
            // 
            // txtTDS
            // 
            this.txtTDS.Location = new System.Drawing.Point(318, 328);
            this.txtTDS.Name = "txtTDS";
            this.txtTDS.Size = new System.Drawing.Size(67, 20);
            this.txtTDS.TabIndex = 10;
            this.txtTDS.Text = "0";
            this.txtTDS.Visible = false;
            // 
            // lblPercentSign
            // 
            this.lblPercentSign.AutoSize = true;
            this.lblPercentSign.Location = new System.Drawing.Point(399, 331);
            this.lblPercentSign.Name = "lblPercentSign";
            this.lblPercentSign.Size = new System.Drawing.Size(27, 13);
            this.lblPercentSign.TabIndex = 11;
            this.lblPercentSign.Text = "( % )";
            this.lblPercentSign.Visible = false;
            // 
            // lblTrainerName
            // 
            this.lblTrainerName.AutoSize = true;
            this.lblTrainerName.Location = new System.Drawing.Point(8, 19);
            this.lblTrainerName.Name = "lblTrainerName";
            this.lblTrainerName.Size = new System.Drawing.Size(66, 13);
            this.lblTrainerName.TabIndex = 14;
            this.lblTrainerName.Text = "Staff Name :";
            // 
            // lblShowTrainerName
            // 
            this.lblShowTrainerName.AutoSize = true;
            this.lblShowTrainerName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowTrainerName.Location = new System.Drawing.Point(87, 20);
            this.lblShowTrainerName.Name = "lblShowTrainerName";
            this.lblShowTrainerName.Size = new System.Drawing.Size(0, 13);
            this.lblShowTrainerName.TabIndex = 15;
            // 
            // lblBatchName
            // 
            this.lblBatchName.AutoSize = true;
            this.lblBatchName.Location = new System.Drawing.Point(9, 40);
            this.lblBatchName.Name = "lblBatchName";
            this.lblBatchName.Size = new System.Drawing.Size(72, 13);
            this.lblBatchName.TabIndex = 16;
            this.lblBatchName.Text = "Batch Name :";
            // 
            // lblShowBatchName
            // 
            this.lblShowBatchName.AutoSize = true;
            this.lblShowBatchName.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblShowBatchName.Location = new System.Drawing.Point(88, 40);
            this.lblShowBatchName.Name = "lblShowBatchName";
            this.lblShowBatchName.Size = new System.Drawing.Size(0, 13);
            this.lblShowBatchName.TabIndex = 17;
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label1.ForeColor = System.Drawing.Color.Red;
            this.label1.Location = new System.Drawing.Point(9, 89);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(338, 13);
            this.label1.TabIndex = 18;
            this.label1.Text = "Note : Please enter amount to be paid in Current Payment.";
            // 
            // btnClose
            // 
            this.btnClose.Location = new System.Drawing.Point(299, 240);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(75, 23);
            this.btnClose.TabIndex = 13;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // btnCalculate
            // 
            this.btnCalculate.Location = new System.Drawing.Point(548, 239);
            this.btnCalculate.Name = "btnCalculate";
            this.btnCalculate.Size = new System.Drawing.Size(75, 23);
            this.btnCalculate.TabIndex = 12;
            this.btnCalculate.Text = "Calculate";
            this.btnCalculate.UseVisualStyleBackColor = true;
            this.btnCalculate.Click += new System.EventHandler(this.btnCalculate_Click);
            // 
            // btnSave
            // 
            this.btnSave.Location = new System.Drawing.Point(209, 240);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(75, 23);
            this.btnSave.TabIndex = 6;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = true;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
            // 
            // TrainerCourseWiseSalary
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(643, 398);
            this.Controls.Add(this.label1);
            this.Controls.Add(this.lblShowBatchName);
            this.Controls.Add(this.lblBatchName);
            this.Controls.Add(this.lblShowTrainerName);
            this.Controls.Add(this.lblTrainerName);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.btnCalculate);
            this.Controls.Add(this.lblPercentSign);
            this.Controls.Add(this.txtTDS);
            this.Controls.Add(this.txtTotalPayment);
            this.Controls.Add(this.lblTDS);
            this.Controls.Add(this.lblTotalPayment);
            this.Controls.Add(this.btnSave);
            this.Controls.Add(this.grpbPaymentDetails);
            this.Controls.Add(this.grpbPayment);
            this.Controls.Add(this.lblPayDate);
            this.Controls.Add(this.dtPaymentDate);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "TrainerCourseWiseSalary";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Staff Course Wise Salary";
            this.Load += new System.EventHandler(this.TrainerCourseWiseSalary_Load);
            this.grpbPayment.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvPaymentEntry)).EndInit();
            this.grpbPaymentDetails.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvShowPayments)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

		}
		#endregion
	}
}
