/*
 * Builds the in-memory installment schedule for a student's fee payment on the payment form.
 * SetInstallment checks the entered fees. Once the setInstallments dialog is accepted, it splits
 * the course fee evenly across the requested count. The two update methods read existing
 * InstallmentDetails rows and keep those before the current unpaid installment. They give the
 * current and later rows an equal share of the remaining amount, append new monthly rows, and copy
 * the result into parallel ArrayLists and dsAddedInstallments. setnewdata fills the same lists
 * from a loaded schedule and records the current and next installment IDs.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Data.OleDb;
using System.Windows;
using System.Linq;
using GSMCommunication;
using GSMCommunication.GsmComm.GsmCommunication;
using VELLENO.Class;

namespace VELLENO.Forms
{
	public partial class frmPayment : System.Windows.Forms.Form
	{
		#region "Properties Declaration"
		private System.ComponentModel.IContainer components = null;
		private System.Collections.ArrayList newAddedOtherFees = new System.Collections.ArrayList();
		private System.Collections.ArrayList otherfeesselected = new System.Collections.ArrayList();
		private System.Windows.Forms.TextBox tbInstAmt = new System.Windows.Forms.TextBox();
		private float tax_rt = 0;
		private bool isSinglePayment = false;
		private System.Collections.ArrayList alTxtInst = new System.Collections.ArrayList();
		/// <summary>
		/// instAmount, paidAmount, taxpaidamount and installmentIDs run in parallel with Paydate
		/// and installmentDate: entry i of each describes the i-th installment row of the schedule,
		/// filled from columns 7, 0, 11 and 8 of the installment queries.
		/// </summary>
		private System.Collections.ArrayList instAmount = new System.Collections.ArrayList();
		private System.Collections.ArrayList paidAmount = new System.Collections.ArrayList();
		private System.Collections.ArrayList taxpaidamount = new System.Collections.ArrayList();
		private System.Collections.ArrayList installmentIDs = new System.Collections.ArrayList();
		private double carryAmount = 0;
		private DateTimePicker dtpPayDate = new System.Windows.Forms.DateTimePicker();
		private DateTimePicker dtpInstDate = new System.Windows.Forms.DateTimePicker();
		private float Outstanding = 0;

		private VELLENO.Class.DataSync dbsync = new VELLENO.Class.DataSync();
		private VELLENO.Class.clsID maxID= new VELLENO.Class.clsID();
		private VELLENO.Class.clsGetData GetData = new VELLENO.Class.clsGetData();
		private VELLENO.Class.Validation val = new VELLENO.Class.Validation();
		private VELLENO.Class.cClass oClass = new VELLENO.Class.cClass();
		private string strOtherFeesID="0";
		private bool otherFeesPayment=false;
		private bool monthlyPayment = false;
		private float TotalStPay=0;
		private int sFees=0;
		private bool ctrlS=false;
		private int monthlySubjectFees=0;
		private int totalMonthlyPayment=0;
		private bool bSubjectByClick = false;
		private bool popMonthlyPayLst=false;
		private bool noDuplicateReceipt = false;
		private int origTotal = 0;
		private string footnote = "";
		private bool printSchedule = false;
		private string subjectnameforreceipt = "";
		private int amountforreceipt = 0;
		private string receipttype = "Payment Receipt";
		private bool isExpenseUpdate = false;
		private int ExpenseID = 0;
		private int totalpayableamount=0;
		System.Collections.ArrayList newaddedcourse = new System.Collections.ArrayList();
		private bool rdbcheckedchengecompleted = false;
		private bool istenthinstallment = false;
		private bool isfirstInstallment = false;
		ObjectClass obj = new ObjectClass();
		private bool feeschangeenable = false;
		System.Collections.Hashtable htMultiCourseFees = new System.Collections.Hashtable();
		public string courseidsforpaymentdetails = "";
		private string installmentIdForReceipt="";
		private string refundstudentname = "";
		private string refundamount = "";
		private bool ChangedBySystem = false;
		private bool changebysystem = false;
		/// <summary>
		/// The amount being split minus the per-installment amount times the count. It goes
		/// negative when rounding goes up: 1000 over 6 gives 167 each and -2.
		/// </summary>
		private int amountLossByDivision = 0;
		private int paidotherfees = 0;
		private  int taxforremainingamount = 0;
		
		#endregion
		#region "Properties Declaration"
		private DateTimePicker paydate = new System.Windows.Forms.DateTimePicker();
		private bool isNewCourse = false;
		/// <summary>
		/// InstalmentNo of the installment flagged current, as read by the update methods, or one
		/// past the highest number when none is current.
		/// </summary>
		private int instno = 0;
		private int currentpayableamount = 0;
		/// <summary>
		/// Schedule built by the last update call; its rows follow the twelve-column order of the
		/// InstallmentDetails selects below.
		/// </summary>
		System.Data.DataSet dsAddedInstallments = new DataSet();
		/// <summary>
		/// StudentId reads and writes m_Studid, which the student-filtered installment queries use.
		/// </summary>
		public int StudentId{
			get{
				return m_Studid;
			}
			set{
				m_Studid = value;
			}
		}
		
		public string CourseID{
			get{
				return CourseIds;
			}
			set{
				CourseIds = value;
			}
		}
		
		public string CourseName{
			get{
				return m_CourseName;
			}
			set{
				m_CourseName = value;
			}
		}
		
		public string StudentName{
			get{
				return m_StudName;
			}
			set{
				m_StudName = value;
			}
		}

		private string CourseIds = "0";
		private int currentInstNo = 0;

		private System.Collections.Hashtable myControls = new System.Collections.Hashtable();
		private System.Collections.Hashtable installmentSchd = new System.Collections.Hashtable();
		private System.Windows.Forms.TextBox source = new TextBox();
		private System.Windows.Forms.TextBox sourcereceipt = new TextBox();
		private System.Windows.Forms.TextBox txttaxsourse = new TextBox();
		private System.Windows.Forms.TextBox respective = new TextBox();
		private System.Windows.Forms.TextBox dest = new TextBox();
		private System.Windows.Forms.TextBox txtTotal = new TextBox();
		private System.Windows.Forms.TextBox desttax = new TextBox();
		private System.Windows.Forms.TextBox desttotal = new TextBox();
		private bool isLastInstallment = false;
		/// <summary>
		/// Number of leading rows setnewdata reads from its data set.
		/// </summary>
		private int totalInstallments = 0;
		private float taxpay = 0;
		/// <summary>
		/// InstID, as text, of the installment flagged current; starts at "1".
		/// </summary>
		private string currentInstallment="1";
		private bool isallreadysave=false;
		private bool multicoursealreadysaved=false;
		/// <summary>
		/// Set by the update methods once a rebuilt schedule sits in dsAddedInstallments.
		/// </summary>
		private bool createnewinstallments=false;
		private int StudentPay = 0;
		private int iPrevDiscount = 0;
		/// <summary>
		/// PayID used when installment rows are selected per payment rather than per student.
		/// </summary>
		private int m_PaymentID= 0;
		System.Collections.ArrayList Paydate = new System.Collections.ArrayList();
		System.Collections.ArrayList provreceipt=new System.Collections.ArrayList();
		DateTime paymentDate = new DateTime();
		private System.Collections.Hashtable installmentDates = new System.Collections.Hashtable();
		System.Collections.ArrayList installmentDate = new System.Collections.ArrayList();
		System.Collections.ArrayList instIDs = new System.Collections.ArrayList();
		System.Collections.ArrayList courseadded = new System.Collections.ArrayList();
		System.Collections.ArrayList coursealreaddyadded = new System.Collections.ArrayList();
		string imagepath = Application.StartupPath; 
		#endregion

		public frmPayment()
		{
			InitializeComponent();
		}
		
		#region "Functions"
		#region "SetInstallment"
		/// <summary>
		/// Funtion to set Installment
		/// </summary>
		private bool SetInstallment()
		{
			bool ret = true;
			// txtRegNo1 is the ceiling for the fee. When the course fee exceeds it, the course fee
			// is reset to that ceiling and the method returns true without splitting.
			if(txtRegNo1.Text != "" && txtCourseFee.Text != "" && Convert.ToInt32(txtRegNo1.Text) < Convert.ToInt32(txtCourseFee.Text))
			{
				getSettings.Message_Warning("Total fees can not be greater than original fees");
				txtCourseFee.Text = txtRegNo1.Text;

				txtCourseFee.Focus();
				return true;
			}
			
			// The fields are parsed as numbers below, so an empty value skips the split. A zero
			// installment count skips it as well.
			if(txtNoOfInstallment.Text != "" && txtRegNo1.Text != "" && txtCourseFee.Text != "" && Convert.ToInt32(txtNoOfInstallment.Text) > 0)
			{
				setInstallments instForm = new setInstallments();
				// Only an accepted dialog changes any state; the method then returns false, while
				// every other path returns true.
				if(instForm.ShowDialog() == DialogResult.OK)
				{
					ret = false;
				
					// Any checked fee types are unchecked and the list is re-enabled once the
					// split is accepted.
					foreach(ListViewItem chklist in lstfeestypes.CheckedItems)
						chklist.Checked = false;

					lstfeestypes.Enabled = true;

					SFees = Convert.ToSingle(txtCourseFee.Text);
					
					int divisor = Convert.ToInt32(txtNoOfInstallment.Text);
					// SFees is a float, so the division is fractional, and Math.Round on the
					// decimal rounds ties to even. Example: 10000 over 3 gives 3333.33, so inst1
					// is 3333 and amountLossByDivision 1.
					decimal read = Convert.ToDecimal(((SFees)/divisor));
					inst1 = System.Convert.ToInt32(System.Math.Round(read));

					amountLossByDivision = Convert.ToInt32(SFees) - (inst1 * divisor);

						// remainingAmount starts as the whole fee and is shown in
						// lblRemainingAmount.
						remainingAmount = Convert.ToInt32(SFees);

					lblRemainingAmount.Text = remainingAmount.ToString();
				}
			}
			return ret;
		}
		#endregion
		#region "SetInstallmentUpdate"
		/// <summary>
		/// Funtion to set Installment in Update Mode
		/// </summary>
		private bool SetInstallmentUpdate()
		{
			int installmentID = 0;
			int noOfInstallments = 0;

			DataSet dsNoOfInstallments = new DataSet();
			// With rdbNo checked, the existing count is the highest InstalmentNo under this
			// payment; otherwise it spans every payment of the student. A NULL maximum (no rows)
			// counts as zero.
			if(rdbNo.Checked)
				dsNoOfInstallments = GetData.getInfo("select max(InstalmentNo) from InstallmentDetails where PayID= "+ m_PaymentID,"InstallmentDetails");
			else
				dsNoOfInstallments = GetData.getInfo("select max(InstalmentNo) from InstallmentDetails where StudID= " + m_Studid,"InstallmentDetails");
			if(dsNoOfInstallments.Tables[0].Rows.Count>0)
			{
				if(dsNoOfInstallments.Tables[0].Rows[0][0].ToString()!="")
					noOfInstallments = Convert.ToInt32(dsNoOfInstallments.Tables[0].Rows[0][0]);
				else
					noOfInstallments = 0;
			}
			// The new count may not be below the existing one; an empty box is refused the same
			// way, and nothing is changed.
			if(txtNoOfInstallment.Text == "" || Convert.ToInt32(txtNoOfInstallment.Text) < noOfInstallments )
			{
				getSettings.Message_Warning("Number of installments must be greater than previous number of installments.");
				return false;
			}
			// The amount still owed is parsed from the label, so the label must hold a whole
			// number.
			remainingAmount  = Convert.ToInt32(lblRemainingAmount.Text);

			DataSet dsCurrInstallment = new DataSet();
			bool instenth = false;
			if(rdbNo.Checked)
				dsCurrInstallment = GetData.getInfo("select * from InstallmentDetails where PayID = " + m_PaymentID + " and currentInstallment = true","InstallmentDetails");
			else	
				dsCurrInstallment = GetData.getInfo("select * from InstallmentDetails where StudID = " + StudentId + " and currentInstallment = true","InstallmentDetails");
			// No installment flagged current means the schedule was fully paid. The payment is
			// reopened (Completed = 0), and instenth marks that the first new row must become
			// current.
			if(dsCurrInstallment.Tables[0].Rows.Count == 0)
			{
				dbsync.Myquery("update PaymentDetails set Completed = 0 where PayID=" + m_PaymentID);
				instenth = true;
			}
			DateTime dtLastPayInstallment = new DateTime();
			
			DataSet dsLastPayInstallment = new DataSet();
		
			dtLastPayInstallment = DateTime.Now;
			// This lookup always filters by student, whatever rdbNo says; installmentID stays 0
			// when nothing is current.
			dsLastPayInstallment = GetData.getInfo("select InstID,InstalmentNo from InstallmentDetails where StudID = " + m_Studid + " and currentInstallment = true","InstallmentDetails");
			if(dsLastPayInstallment.Tables[0].Rows.Count > 0)
			{
				installmentID = Convert.ToInt32(dsLastPayInstallment.Tables[0].Rows[0][0]);
				instno = Convert.ToInt32(dsLastPayInstallment.Tables[0].Rows[0][1]);
			}
			
			DataSet dsUpdateInstallments = new DataSet();
			// Rows before the current installment keep their stored values and start the rebuilt
			// table; with no current installment, every numbered row is kept. Rows with
			// InstalmentNo 0 are left out.
			if(installmentID != 0)
				dsUpdateInstallments = GetData.getInfo("select StudPay,InstalmentNo,ByCheque,ChequeNo,BankName,BankAddress,PayDate,InstallmentAmount,InstID,currentInstallment,InstallmentDate,taxAmount from InstallmentDetails where StudID = " + m_Studid + " and InstID <"+installmentID + " AND InstalmentNo<>0" ,"InstalmentDetails");
			else
				dsUpdateInstallments = GetData.getInfo("select StudPay,InstalmentNo,ByCheque,ChequeNo,BankName,BankAddress,PayDate,InstallmentAmount,InstID,currentInstallment,InstallmentDate,taxAmount from InstallmentDetails where StudID = " + m_Studid + " AND InstalmentNo<>0" ,"InstalmentDetails");
	
			DataSet dsOldInstallment = new DataSet();
			// Both branches select the rows from the current installment on; these are the ones
			// given the new amount below.
			if(rdbNo.Checked)
				dsOldInstallment = GetData.getInfo("select StudPay,InstalmentNo,ByCheque,ChequeNo,BankName,BankAddress,PayDate,InstallmentAmount,InstID,currentInstallment,InstallmentDate,taxAmount from InstallmentDetails where StudID = " + m_Studid +" and InstID >=" + installmentID + " AND InstalmentNo<>0","InstalmentDetails");
			else
				dsOldInstallment = GetData.getInfo("select StudPay,InstalmentNo,ByCheque,ChequeNo,BankName,BankAddress,PayDate,InstallmentAmount,InstID,currentInstallment,InstallmentDate,taxAmount from InstallmentDetails where StudID = " + m_Studid +" and InstID >=" + installmentID + " AND InstalmentNo<>0","InstalmentDetails");
			
			
			
			//while modifing updating new installments
			int NoOfNewInstallments = 0;
			// The remaining amount is split over the installments not yet reached. With the
			// current installment numbered 3 and 6 requested, that is 6 - 2 = 4 shares; without
			// one, it is the requested count less the existing maximum.
			if(txtNoOfInstallment.Text != "" && txtRegNo1.Text != "")
			{
				SFees = Convert.ToSingle(remainingAmount);
				
				NoOfNewInstallments = Convert.ToInt32(txtNoOfInstallment.Text);
				if(instno==0)
				{
					NoOfNewInstallments = NoOfNewInstallments - noOfInstallments;
				}
				else
					NoOfNewInstallments = NoOfNewInstallments - (instno-1);
				if(SFees>0 & NoOfNewInstallments>0)
				{
					
					decimal read = Convert.ToDecimal(((SFees)/NoOfNewInstallments));
					// Convert.ToInt32 on a decimal rounds to nearest with ties to even, so inst1
					// can exceed the exact share. Example: 5000 over 4 gives 1250 with no loss;
					// 1000 over 3 gives 333 with a loss of 1.
					inst1 = System.Convert.ToInt32(read);

					amountLossByDivision = Convert.ToInt32(SFees) - (inst1 * NoOfNewInstallments);

					remainingAmount = Convert.ToInt32(SFees);

					lblRemainingAmount.Text = remainingAmount.ToString();
				}
			}
			// Each row from the current installment on is set to inst1 before it is copied, so the
			// appended copy carries the new amount and a tax of 0. The last row's InstallmentDate
			// becomes the base for new dates; without a current installment, the base stays today.
			if(installmentID!=0)
			{
				for(int i = 0;i<dsOldInstallment.Tables[0].Rows.Count;i++)
				{
					dsOldInstallment.Tables[0].Rows[i]["InstallmentAmount"] = inst1;
					if(i == dsOldInstallment.Tables[0].Rows.Count - 1 )
					{
						dtLastPayInstallment = Convert.ToDateTime(dsOldInstallment.Tables[0].Rows[i][10]);
						
					}
					dsUpdateInstallments.Tables[0].Rows.Add(dsOldInstallment.Tables[0].Rows[i][0],dsOldInstallment.Tables[0].Rows[i][1],
						dsOldInstallment.Tables[0].Rows[i][2],dsOldInstallment.Tables[0].Rows[i][3],
						dsOldInstallment.Tables[0].Rows[i][4],dsOldInstallment.Tables[0].Rows[i][5],
						dsOldInstallment.Tables[0].Rows[i][6],dsOldInstallment.Tables[0].Rows[i][7],
						dsOldInstallment.Tables[0].Rows[i][8],dsOldInstallment.Tables[0].Rows[i][9],
						dsOldInstallment.Tables[0].Rows[i][10],0);

				}
			
			}
			// Rows still to create are the shares minus the rows already re-priced and appended.
			int noOfInst = 0;
			if(installmentID != 0)
				noOfInst = NoOfNewInstallments - dsOldInstallment.Tables[0].Rows.Count;
			else
				noOfInst = NoOfNewInstallments;
			
			// When the schedule was fully paid, the current number becomes one past the old
			// maximum, and nextInstallment points one past the first new ID.
			if(dsCurrInstallment.Tables[0].Rows.Count == 0)
				instno = noOfInstallments + 1;

			int newInstallmentID;
			newInstallmentID = maxID.MaxID("InstallmentDetails","InstID");
			if(dsCurrInstallment.Tables[0].Rows.Count == 0)
			nextInstallment = (newInstallmentID + 1).ToString();
			// Each new row is unpaid and dated one month after the previous one. Rows are numbered
			// on from the old maximum and given consecutive IDs from newInstallmentID. Only the
			// first row, and only after a fully paid schedule, is flagged current and stored in
			// currentInstallment.
			for(int i = 0;i<noOfInst;i++)
			{
				dtLastPayInstallment = dtLastPayInstallment.AddMonths(1);
				noOfInstallments++;
				if(i==0 && instenth == true)
				{
				dsUpdateInstallments.Tables[0].Rows.Add(0,noOfInstallments,false,"","","",null,inst1,
						newInstallmentID,true,dtLastPayInstallment,0);
				currentInstallment = newInstallmentID.ToString();
				}
				else
					dsUpdateInstallments.Tables[0].Rows.Add(0,noOfInstallments,false,"","","",null,inst1,
					newInstallmentID,false,dtLastPayInstallment,0);
				
				newInstallmentID++;
			}
			
			// The parallel lists are rebuilt from scratch in row order: column 6 is PayDate, 7 the
			// amount, 0 the paid amount, 8 InstID, 10 the due date and 11 tax.
			Paydate.Clear();
			instAmount.Clear();
			paidAmount.Clear();
			installmentIDs.Clear();
			installmentDate.Clear();
			taxpaidamount.Clear();

			// Rows are read by position, so the rebuilt table must hold at least as many rows as
			// the requested count.
			for(int i = 0 ;i<Convert.ToInt32(txtNoOfInstallment.Text);i++)
			{
				Paydate.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[6]); //be carefull if date comes
				instAmount.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[7].ToString());
				paidAmount.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[0].ToString());
				installmentIDs.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[8].ToString());
				installmentDate.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[10]);
				taxpaidamount.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[11].ToString());

			}
			// The rebuilt table is kept in dsAddedInstallments, and createnewinstallments records
			// that it is ready.
			dsAddedInstallments = dsUpdateInstallments;
			
			
			createnewinstallments = true;
			return true;
			
		}

		/// <summary>
		/// Same rebuild as SetInstallmentUpdate, with three differences: every query filters by
		/// PayID, rows with InstalmentNo 0 are not excluded, and the share is floored. Returns true
		/// with no change when the count is unchanged, and false with a warning when it is smaller.
		/// </summary>
		private bool SetInstallmentUpdateForSingleCourse()
		{
			// Both flags are set before any check, so they stay set even when the count is refused
			// or unchanged.
			multicoursealreadysaved=true;
			createnewinstallments=true;
			int installmentID = 0;
			int noOfInstallments = 0;
			int prevoldinstalments = 0;
			DataSet dsNoOfInstallments = new DataSet();
			bool instenth = false;
			dsNoOfInstallments = GetData.getInfo("select max(InstalmentNo) from InstallmentDetails where PayID= "+ m_PaymentID,"InstallmentDetails");

			if(dsNoOfInstallments.Tables[0].Rows.Count>0)
			{
				if(dsNoOfInstallments.Tables[0].Rows[0][0].ToString()!="")
					noOfInstallments = Convert.ToInt32(dsNoOfInstallments.Tables[0].Rows[0][0]);
				else
					noOfInstallments = 0;
			}
			prevoldinstalments = noOfInstallments;
			
			// Only a larger count rebuilds the schedule.
			if(Convert.ToInt32(txtNoOfInstallment.Text) > noOfInstallments )
			{	
				remainingAmount  = Convert.ToInt32(lblRemainingAmount.Text);
			
				DataSet dsCurrInstallment = new DataSet();
				dsCurrInstallment = GetData.getInfo("select * from InstallmentDetails where PayID = " + m_PaymentID + " and currentInstallment = true","InstallmentDetails");
				// As in SetInstallmentUpdate, a schedule with no current installment is reopened,
				// and its first new row will become current.
				if(dsCurrInstallment.Tables[0].Rows.Count == 0)
				{
					dbsync.Myquery("update PaymentDetails set Completed = 0 where PayID=" + m_PaymentID);
					instenth = true;
				}

				DateTime dtLastPayInstallment = new DateTime();
			
				DataSet dsLastPayInstallment = new DataSet();
		
				dtLastPayInstallment = DateTime.Now;

				dsLastPayInstallment = GetData.getInfo("select InstID,InstalmentNo from InstallmentDetails where PayID = " + m_PaymentID + " and currentInstallment = true","InstallmentDetails");
				if(dsLastPayInstallment.Tables[0].Rows.Count > 0)
				{
					installmentID = Convert.ToInt32(dsLastPayInstallment.Tables[0].Rows[0][0]);
					instno = Convert.ToInt32(dsLastPayInstallment.Tables[0].Rows[0][1]);
				}
			
				DataSet dsUpdateInstallments = new DataSet();
			
				if(installmentID != 0)
					dsUpdateInstallments = GetData.getInfo("select StudPay,InstalmentNo,ByCheque,ChequeNo,BankName,BankAddress,PayDate,InstallmentAmount,InstID,currentInstallment,InstallmentDate,taxAmount from InstallmentDetails where PayID = " + m_PaymentID + " and InstID <"+installmentID ,"InstalmentDetails");
				else
					dsUpdateInstallments = GetData.getInfo("select StudPay,InstalmentNo,ByCheque,ChequeNo,BankName,BankAddress,PayDate,InstallmentAmount,InstID,currentInstallment,InstallmentDate,taxAmount from InstallmentDetails where PayID = " + m_PaymentID ,"InstalmentDetails");
	
				DataSet dsOldInstallment = new DataSet();
				dsOldInstallment = GetData.getInfo("select StudPay,InstalmentNo,ByCheque,ChequeNo,BankName,BankAddress,PayDate,InstallmentAmount,InstID,currentInstallment,InstallmentDate,taxAmount from InstallmentDetails where PayID = " + m_PaymentID + " and InstID >=" + installmentID ,"InstalmentDetails");
			
			
			
				//while modifing updating new installments
				int NoOfNewInstallments = 0;
				if(txtNoOfInstallment.Text != "" && txtRegNo1.Text != "")
				{

					
					SFees = Convert.ToSingle(remainingAmount);
				
					NoOfNewInstallments = Convert.ToInt32(txtNoOfInstallment.Text);
					if(instno==0)
					{
						NoOfNewInstallments = NoOfNewInstallments - noOfInstallments;
					}
					else
						NoOfNewInstallments = NoOfNewInstallments - (instno-1);
					if(SFees>0 & NoOfNewInstallments>0)
					{
					
						decimal read = Convert.ToDecimal(((SFees)/NoOfNewInstallments));
						// Math.Floor keeps inst1 at or below the exact share. Example: 1000 over 6
						// gives 166 and an amountLossByDivision of 4.
						inst1 = System.Convert.ToInt32(System.Math.Floor(read));
						
						amountLossByDivision = Convert.ToInt32(SFees) - (inst1 * NoOfNewInstallments);

						remainingAmount = Convert.ToInt32(SFees);

						lblRemainingAmount.Text = remainingAmount.ToString();
					}
				}

				// Rows from the current installment on get inst1 and are copied as in
				// SetInstallmentUpdate, and the last one supplies the base date.
				if(installmentID != 0)
				{
					for(int i = 0;i<dsOldInstallment.Tables[0].Rows.Count;i++)
					{
						dsOldInstallment.Tables[0].Rows[i]["InstallmentAmount"] = inst1;
						if(i == dsOldInstallment.Tables[0].Rows.Count - 1 )
						{
							dtLastPayInstallment = Convert.ToDateTime(dsOldInstallment.Tables[0].Rows[i][10]);
						
						}
						dsUpdateInstallments.Tables[0].Rows.Add(dsOldInstallment.Tables[0].Rows[i][0],dsOldInstallment.Tables[0].Rows[i][1],
							dsOldInstallment.Tables[0].Rows[i][2],dsOldInstallment.Tables[0].Rows[i][3],
							dsOldInstallment.Tables[0].Rows[i][4],dsOldInstallment.Tables[0].Rows[i][5],
							dsOldInstallment.Tables[0].Rows[i][6],dsOldInstallment.Tables[0].Rows[i][7],
							dsOldInstallment.Tables[0].Rows[i][8],dsOldInstallment.Tables[0].Rows[i][9],
							dsOldInstallment.Tables[0].Rows[i][10],0);

					}
			
				}
				int noOfInst = 0;
				if(installmentID != 0)
					noOfInst = NoOfNewInstallments - dsOldInstallment.Tables[0].Rows.Count;
				else
					noOfInst = NoOfNewInstallments;
			
				if(dsCurrInstallment.Tables[0].Rows.Count == 0)
					instno = noOfInstallments + 1;
				int newInstallmentID;
				newInstallmentID = maxID.MaxID("InstallmentDetails","InstID");
				if(dsCurrInstallment.Tables[0].Rows.Count == 0)
					nextInstallment = (newInstallmentID + 1).ToString();
			
				// New monthly rows follow the same numbering, ID and current-flag rules as in
				// SetInstallmentUpdate.
				for(int i = 0;i<noOfInst;i++)
				{
					dtLastPayInstallment = dtLastPayInstallment.AddMonths(1);
					noOfInstallments++;
					if(i==0 && instenth == true)
					{
						dsUpdateInstallments.Tables[0].Rows.Add(0,noOfInstallments,false,"","","",null,inst1,
							newInstallmentID,true,dtLastPayInstallment,0);
						currentInstallment = newInstallmentID.ToString();
					}
					else
						dsUpdateInstallments.Tables[0].Rows.Add(0,noOfInstallments,false,"","","",null,inst1,
							newInstallmentID,false,dtLastPayInstallment,0);
					
					newInstallmentID++;
				}
			
				Paydate.Clear();
				instAmount.Clear();
				paidAmount.Clear();
				installmentIDs.Clear();
				installmentDate.Clear();
				taxpaidamount.Clear();
				
				// The lists are refilled by position from the rebuilt table, so it must hold at
				// least the requested number of rows.
				for(int i = 0 ;i<Convert.ToInt32(txtNoOfInstallment.Text);i++)
				{
					Paydate.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[6]); //be carefull if date comes
					instAmount.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[7].ToString());
					paidAmount.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[0].ToString());
					installmentIDs.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[8].ToString());
					installmentDate.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[10]);
					taxpaidamount.Add(dsUpdateInstallments.Tables[0].Rows[i].ItemArray[11].ToString());

				}
				dsAddedInstallments = dsUpdateInstallments;
			
			
	
				return true;
			}
			else if(Convert.ToInt32(txtNoOfInstallment.Text) == noOfInstallments)
			{
				return true;
			}
			else
			{
				getSettings.Message_Warning("Number of installments must be greater than previous number of installments.");
				return false;
			}

		}

		#endregion


		/// <summary>
		/// Appends the first totalInstallments rows of ds to the parallel lists without clearing
		/// them first and without filling taxpaidamount. The column layout matches the installment
		/// selects above.
		/// </summary>
		private void setnewdata(DataSet ds)
		{
			for(int i=0;i<totalInstallments;i++)
			{
				Paydate.Add(ds.Tables[0].Rows[i].ItemArray[6]);
				instAmount.Add(ds.Tables[0].Rows[i].ItemArray[7].ToString());
				paidAmount.Add(ds.Tables[0].Rows[i].ItemArray[0].ToString());
				installmentIDs.Add(ds.Tables[0].Rows[i].ItemArray[8].ToString());
				installmentDate.Add(ds.Tables[0].Rows[i].ItemArray[10]);
				string flagValue = ds.Tables[0].Rows[i].ItemArray[9].ToString();
				// Column 9 is the currentInstallment flag as text. The flagged row's InstID
				// becomes currentInstallment, and the next row's InstID becomes nextInstallment
				// unless the flagged row is the last one read. If several rows are flagged, the
				// last one wins.
				if(flagValue == "True")
				{
					currentInstallment = ds.Tables[0].Rows[i].ItemArray[8].ToString();
					if(i<totalInstallments-1)
						nextInstallment = ds.Tables[0].Rows[i+1].ItemArray[8].ToString();

				}

			}
		}

		#endregion
	}
}
