/*
 * Declares the controls of a tabbed payment form, the state fields that its payment handling
 * shares, a helper that suspends and resumes layout of one control at a time, and the disposal
 * override. The state fields are per instance, except m_Studid and subjectremoved, which are
 * static: one value is shared by every frmPayment and can be read or set from outside the class.
 * LockWindowUpdate keeps its locked control in a static field, so a lock taken from one form is
 * released by the next call from any form. Dispose frees the components container before handing
 * off to the Form base class.
 */
using System;
using System.ComponentModel;
using System.Data.SqlClient;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using AForge.Video;
using AForge.Video.DirectShow;
using CrystalDecisions.CrystalReports.Engine;
using VELLENO.Forms;
using VELLENO.UserComponents;

namespace VELLENO.Forms
{
    public partial class frmPayment : Form
    {
        #region Controls
        private Panel panel1;
        private Label lblStudName;
        private Label lblFees;
        private Label lblCourseName;
        private Label lblSetInstallment;
        private ClsNumbers txtNoOfInstallment;
        private GroupBox groupBox1;
        private CheckBox chkCheque;
        private ComButton btnCancel;
        private ComButton btnSave;
        private GroupBox GrpCheq;
        private clsAlphaNumTbx txtBankAddress;
        private Label lblBankBranch;
        private clsChar txtBankName;
        private Label lblBankName;
        private ClsNumbers txtCheckno;
        private Label lblChequeNo;
        private ComButton btnRecipt;
        private ClsComboBox cmbCourseName;
        private ClsComboBox ddlStudName;
        private Label label15;
        private Label label14;
        private ClsNumbers txtCourseFee;
        private Panel panel2;
        private Label label1;
        private ComButton btnSetInstallment;
        private Panel pnlDetails;
        private GroupBox grbpnl;
        private clsAlphaNumTbx txtPnlBankAddress;
        private Label label7;
        private clsChar txtpnlBankName;
        private Label label8;
        private ClsNumbers txtpnlCheckNo;
        private Label label9;
        private Label lblDate;
        private Label lblStudentPaid;
        private Label lblInstalment;
        private Label lblInstallmentno;
        private Label label13;
        private Label label12;
        private Label label11;
        private Label label10;
        private ComButton btnPnlClose;
        private ListView lstCourses;
        private CheckBox chkAllCourse;
        private GroupBox groupBox5;
        private RadioButton rdbNo;
        private RadioButton rdbYes;
        private Label label2;
        private TextBox txtOtherFees;
        private Label label32;
        private ListView lstfeestypes;
        private clsAlphaNumTbx txtTax;
        private clsAlphaNumTbx txtotherfeespaid;
        private Label label3;
        /// <summary>
        /// Six TabPage fields are declared in this region: tabInstallmentPayment,
        /// tabModifyPayments, tabRefund, tabExpenses, tabMonthlyPayment and tabOtherFees.
        /// </summary>
        private TabControl tabControl1;
        private TabPage tabInstallmentPayment;
        private TabPage tabModifyPayments;
        private ComButton btnDiscount;
        private Label label4;
        /// <summary>
        /// Despite the lbl prefix, lblRemainingAmount and lblDiscount are TextBox controls, not
        /// Labels. Their text can therefore be edited unless the control is set read-only.
        /// </summary>
        private TextBox lblRemainingAmount;
        private TextBox lblDiscount;
        private TabPage tabRefund;
        private TabPage tabExpenses;
        private ClsNumbers txtExpenseAmount;
        private Label label23;
        private ClsComboBox cmbExpenses;
        private Label label22;
        private Label label25;
        private DateTimePicker dtExpenseDate;
        private Label label24;
        private ComButton btnDeleteExpense;
        private ComButton cmbSaveExpense;
        private GroupBox groupBox2;
        private ComButton btnClearExpense;
        private ClsGridControl grdExpenses;
        private clsAlphaNumTbx txtExpensesRemarks;
        private ComButton comButton2;
        private ComButton btnReports;
        private ComButton btnSearchRegNo;
        private clsAlphaNumTbx txtRegNo1;
        private clsAlphaNumTbx txtregno2;
        private RadioButton rdbDoublePrint;
        private RadioButton rdbSinglePrint;
        private ComButton btnPrintSchd;
        private ComButton btnEditSchd;
        private ComButton btnSchCancel;
        private PictureBox pictureBox1;
        private clsChar txtIncrementalSearch;
        private TabPage tabMonthlyPayment;
        private ClsComboBox cmbStudNameMonthlyPay;
        private ListView lstSubjectsMonthlyPay;
        private GroupBox grpbMonthlyPay;
        private Label lblSubNameMothlyPay;
        private Label lblStudNameMonthlyPay;
        private Label lblPayDate;
        private Label lblMonthlyDiscount;
        private Label lblTotalAmount;
        private Label lblTax;
        private Label lblPaymentAmt;
        private Panel panel3;
        private ClsNumbers txtMonthlyDiscount;
        private ClsNumbers txtTotalMonthlyPay;
        private ClsNumbers txtMonthlyTax;
        private ClsNumbers txtSubjectFees;
        private DateTimePicker dtMonthlyPayDate;
        private CheckBox chkChequeMonthlyPay;
        private GroupBox grpbChequeDetMonthlyPay;
        private clsAlphaNumTbx txtMonthlyPayBranchName;
        private Label label26;
        private clsChar txtMonthlyPayBankName;
        private Label label27;
        private ClsNumbers txtMonthlyPayCheqNo;
        private Label label28;
        private ComButton btnCloseMonthlyPay;
        private ComButton btnClearMonthlyPay;
        private ComButton btnSaveMonthlyPay;
        private ComButton btnSetMonthlyDisc;
        private RadioButton rdbDiscPerc;
        private RadioButton rdbDiscAmt;
        private ComButton btnSetMonthlyTaxRate;
        private ClsNumbers txtMonthlyTaxRate;
        private Label lblChequeDate;
        private DateTimePicker dtMonthlyChequeDate;
        private Panel panel4;
        private ComButton btnMonthlyReceipt;
        private ClsNumbers txtSetMonthlyDisc;
        private Label lblTaxRate;
        private Label lblMonthlySubFees;
        private ClsNumbers txtTotMonthlySubFees;
        private Label lblPercSign;
        private RadioButton rdbMonthlyDoublePrint;
        private RadioButton rdbMonthlySinglePrint;
        private Label lblInstChequeDate;
        private DateTimePicker dtInstChequeDate;
        private Label lblProvisionalReceipt;
        private clsAlphaNumTbx txtProvReceipt;
        private ClsNumbers txtInstTax;
        private Label label29;
        private clsAlphaNumTbx txtRegNoMonthly;
        private ComButton btnsearchRegNoMonthly;
        private Label label30;
        private TabPage tabOtherFees;
        private GroupBox groupBox3;
        private RadioButton rdbOthFDoubleRecpt;
        private RadioButton rdbOthFSingleRecpt;
        private ComButton btnOthFReceipt;
        private Panel panel7;
        private clsAlphaNumTbx txtOthFRegNo;
        private ComButton btnOthFGo;
        private Label label48;
        private Label label49;
        private ClsComboBox ddlOthFStudName;
        private ListView lvOtherFees;
        private Label lblOtherFeesType;
        private ComButton txtOthFClose;
        private ComButton txtOthFClear;
        private ComButton btnOthFSave;
        private Panel panel8;
        private clsAlphaNumTbx txtOthFProvRecpt;
        private Label label51;
        private ClsNumbers txtOtherFeeAmt;
        private Label lblOtherFees;
        private Label label54;
        private ClsNumbers txtOthFTaxRate;
        private ComButton btnSetOthFTax;
        private CheckBox chkOthFCheque;
        private DateTimePicker dtOthFPayDate;
        private GroupBox grpbOthFChequeDetl;
        private DateTimePicker dtOthFChequeDate;
        private Label label55;
        private clsAlphaNumTbx txtOthFBranch;
        private Label label56;
        private clsChar txtOthFBankName;
        private Label label57;
        private ClsNumbers txtOthFChequeNo;
        private Label label58;
        private ClsNumbers txtTotalOthFPayAmt;
        private ClsNumbers txtOthFTaxAmt;
        private Label label60;
        private Label label61;
        private Label label63;
        private RadioButton radioButton1;
        private RadioButton radioButton2;
        private ComButton comButton4;
        private Panel panel5;
        private clsAlphaNumTbx clsAlphaNumTbx1;
        private ComButton comButton5;
        private Label label31;
        private Label label33;
        private ClsComboBox clsComboBox2;
        private ListView listView1;
        private Label label34;
        private ComButton comButton6;
        private ComButton comButton7;
        private ComButton comButton8;
        private Panel panel6;
        private clsAlphaNumTbx clsAlphaNumTbx2;
        private Label label35;
        private Label label36;
        private ClsNumbers clsNumbers1;
        private Label label37;
        private Label label38;
        private ClsNumbers clsNumbers2;
        private ClsNumbers clsNumbers3;
        private ComButton comButton9;
        private RadioButton radioButton3;
        private RadioButton radioButton4;
        private ComButton comButton10;
        private CheckBox checkBox1;
        private DateTimePicker dateTimePicker1;
        private ClsNumbers clsNumbers4;
        private GroupBox groupBox4;
        private DateTimePicker dateTimePicker2;
        private Label label39;
        private clsAlphaNumTbx clsAlphaNumTbx3;
        private Label label40;
        private clsChar clsChar1;
        private Label label41;
        private ClsNumbers clsNumbers5;
        private Label label42;
        private ClsNumbers clsNumbers6;
        private ClsNumbers clsNumbers7;
        private ClsNumbers clsNumbers8;
        private Label label43;
        private Label label44;
        private Label label45;
        private Label label46;
        private Label label47;
        private GroupBox gbInstallmentPayment;
        private GroupBox gbModifyPayment;
        private GroupBox gbRefund;
        private GroupBox groupBox6;
        private RadioButton rdbCourseLevel;
        private RadioButton rdbSubjectLevel;
        private Label label50;
        private ListView lstCourseLevel;
        private GroupBox groupBox7;
        private RadioButton rdbCourseLevel_M;
        private RadioButton rdbSubjectLevel_M;
        private Label label52;
        private ListView lstCourseLevel_M;
        private Label label53;
        private ComButton btnSearchByContactI;
        private ClsMobileNo txtContactNo;
        private ComButton btnSearchContactMon;
        private ClsMobileNo txtContactMonthly;
        private Label label59;
        private ComButton btnSearchContactOF;
        private ClsMobileNo txtContactOtherFee;
        private Label label62;
        private ComButton btnSearchContactRefund;
        private Label label21;
        private ClsMobileNo txtContactRefund;
        private Label lblRefundableAmount;
        private Label label64;
        private Label lblAlreadyRefunded;
        private Label label20;
        private Label label17;
        private Label lblTotalAountPaid;
        private Label label18;
        private Label label19;
        private ComButton btnRefundClose;
        private ComButton btnRefundReceipt;
        private ComButton btnRefundSave;
        private ClsNumbers txtRefundAmount;
        private ClsComboBox clsComboBox1;
        private RadioButton rdbRegNo;
        private RadioButton rdbDate;
        private RadioButton rdbname;
        private Label label16;
        private Button button1;
        private DateTimePicker dtto;
        private DateTimePicker dtfrom;
        private Label label6;
        private Label label5;
        private clsAlphaNumTbx txtRegNo;
        private ComButton comButton3;
        private ComButton comButton1;
        private ClsGridControl grdPayments;
        private ClsComboBox cmbStudent;
        private RadioButton rdbSearchByContactNo;
        private ClsMobileNo txtSearchContactModify;
        /// <summary>
        /// btnRemark is the only control field declared public, so code outside the form can reach
        /// it. Every other control field is private.
        /// </summary>
        public ComButton btnRemark;
        private Label lblRemarks;
        private clsAlphaNumTbx txtRemarks;
        private ComButton btnTaxSet;
        #endregion

		#region GlobalVariables

		/// <summary>
		/// The array stays null until it is assigned, so any read before assignment must allow for
		/// null.
		/// </summary>
		private String[] paidCourseids;
        /// <summary>
        /// Being static, m_Studid holds one value shared across every frmPayment instance and
        /// starts at 0. A value left by one form stays visible to the next form unless it is reset.
        /// </summary>
        public static int m_Studid=0;
        /// <summary>
        /// Boolean and bool name the same System.Boolean type, so these two flags differ only in
        /// spelling. Both start false.
        /// </summary>
        Boolean isTotalFeeChanged = false;
        bool isCourseFeeChanged = false;
        int inst1;
        bool feesCompleted = false;
        /// <summary>
        /// The amounts from here through otherfees are ints, so they hold whole numbers only.
        /// Exceeded is a double and SFees is a float, so arithmetic that mixes them with these
        /// fields converts between types.
        /// </summary>
        private int remainingAmount;
        private string m_StudName;
        private string m_CourseName;
        private string nextInstallment;
        private bool pop;
        private bool pop1;
        /// <summary>
        /// Static like m_Studid, so one flag is shared by all instances and is public to other
        /// classes. Setting it in one form changes what every other form reads.
        /// </summary>
        public static bool subjectremoved;
        private bool isCarryForwardNeeded;
        private bool isNextInst;
        // Boolean for check for listview update
        private bool boolforlistview;
        private bool courseBeingPopulated;
        private bool installmentupdating;
        private int fees;
        private int totamt;
        private int instPayid;
        private int StdFeesID;
        private int otherfees;
        private int lblNum;
        /// <summary>
        /// worker is only declared here. It stays null until a BackgroundWorker is assigned to it.
        /// </summary>
        BackgroundWorker worker;
        private double Exceeded;
        private float SFees;
        private processing process;
        #endregion

        /// <summary>
        /// LockWindowUpdate takes one window handle and suspends the layout of that window until
        /// it is called again with IntPtr.Zero (Win32's user32 call, which Mono lacks, suspended
        /// its painting). Only one window is locked at a time, so every lock must be paired with an
        /// unlock.
        /// </summary>
        private static Control lockedWindow;
        /// <summary>
        /// The method gets its result in three steps. It first resumes any control that is still
        /// locked. It then resolves the new handle with Control.FromHandle and suspends that
        /// control. It always returns true, so callers cannot use the return value to detect
        /// failure. Example: lock(A) then lock(B) resumes A and suspends B. A following call with
        /// IntPtr.Zero resumes B and leaves nothing locked.
        /// </summary>
        private static bool LockWindowUpdate(IntPtr hWndLock)
        {
            // Releasing the previous lock first means a second lock call never leaves the earlier
            // control suspended. This is why only one control can be locked at a time.
            if (lockedWindow != null)
                lockedWindow.ResumeLayout();
            // Control.FromHandle returns null when no control in this process owns the handle. In
            // that case the call only releases the previous lock and locks nothing.
            lockedWindow = hWndLock == IntPtr.Zero ? null : Control.FromHandle(hWndLock);
            // SuspendLayout calls nest. Each one here is matched by exactly one ResumeLayout, in
            // the next call to this method, so the suspend count stays balanced.
            if (lockedWindow != null)
                lockedWindow.SuspendLayout();
            // The result is constant, which keeps the bool signature of the Win32 function this
            // method replaces.
            return true;
        }

        /// <summary>
        /// This is the standard Form dispose pattern. disposing is true when Dispose() is called
        /// directly and false on the finalizer path.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only when disposing is true. On the finalizer path
            // they may already have been finalized. The null check covers a form whose components
            // container was never created.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            // The base call comes last, so the Form releases its window handle and child controls
            // after the components container has been disposed.
            base.Dispose(disposing);
        }
    }
}
