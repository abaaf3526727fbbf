/*
 * Runs a Windows Forms screen that records a student enquiry or edits an existing student record,
 * with the student's personal, parent, college and contact details, a photo, and ticked courses
 * and subjects. On load, the form checks the license, sets up the date pickers and fee labels, and
 * fills the college, state/city, course and subject lists. In update mode it also fills the fields
 * from the stored record. Saving validates the input and warns about duplicate names. It then
 * inserts one StudentReg row and writes one link row for each ticked subject and course. The
 * database work goes through the DataManager, clsGetData, clsID and DataSync helpers held in
 * fields.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Data.OleDb;
using System.IO;
using VELLENO.Class;
using VELLENO.UserComponents;
namespace VELLENO.Forms
{
	public partial class studentEnquiry : System.Windows.Forms.Form
	{
		private System.DateTime dtRestrictDate;
		private byte[] content;
		private string[] registeredsubjects;
		/// <summary>
		/// Static, so these values are shared by every instance of the form; idarr and idarrCourse
		/// hold the split subject and course IDs from the most recent save.
		/// </summary>
		public static bool isreg=false;
		public static string [] idarr;
		public static string[] idarrCourse;

		private string imgSource;
		private System.Windows.Forms.Panel groupBox1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.GroupBox groupBox5;
		private System.Windows.Forms.GroupBox grbFeesStruct;
		private System.Windows.Forms.Label txtTotalAmount;
		private System.Windows.Forms.Label txtTaxAmount;
		private System.Windows.Forms.Label lblFees;
		private System.Windows.Forms.Label label18;
		private System.Windows.Forms.Label lblTax;
		private System.Windows.Forms.Label label23;
		private VELLENO.UserComponents.ClsGridControl dgSubject;
		private VELLENO.UserComponents.ComButton btnDelete;
		private VELLENO.UserComponents.ComButton btnCancel;
		private VELLENO.UserComponents.ComButton btnClear;
		private VELLENO.UserComponents.ComButton btnSave;
		private System.Windows.Forms.GroupBox groupBox2;
		private System.Windows.Forms.DateTimePicker dtJoining;
		private System.Windows.Forms.Label label22;
		private System.Windows.Forms.DateTimePicker txtDOB;
		private System.Windows.Forms.Label lblMark;
		private VELLENO.UserComponents.clsAlphaNumTbx txtAddress;
		private System.Windows.Forms.GroupBox groupBox3;
		private VELLENO.UserComponents.clsAlphaNumTbx txtReference;
		private VELLENO.UserComponents.clsAlphaNumTbx txtEMail;
		private System.Windows.Forms.Label label14;
		private System.Windows.Forms.Label label13;
		private System.Windows.Forms.Label label29;
		private System.Windows.Forms.Label label12;
		private System.Windows.Forms.Label label11;
		private System.Windows.Forms.Label label10;
		private System.Windows.Forms.Label label9;
		private System.Windows.Forms.Label label8;
		private System.Windows.Forms.RadioButton rdoFemail;
		private System.Windows.Forms.RadioButton rdoMail;
		private System.Windows.Forms.Label label7;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label3;
		private VELLENO.UserComponents.clsChar txtLName;
		private VELLENO.UserComponents.clsChar txtMName;
		private VELLENO.UserComponents.clsChar txtFName;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Panel pnlCollege;
		private VELLENO.UserComponents.ComButton btnColPnlClose;
		private VELLENO.UserComponents.ComButton btnColegesave;
		private System.Windows.Forms.Label label31;
		private System.Windows.Forms.GroupBox groupBox4;
		private System.Windows.Forms.Label label17;
		private VELLENO.UserComponents.ComButton btnNewCollege;
		private VELLENO.UserComponents.clsAlphaNumTbx txtClass;
		private VELLENO.UserComponents.clsChar txtStream;
		private System.Windows.Forms.Label label16;
		private VELLENO.UserComponents.ClsComboBox cmbCollege;
		private System.Windows.Forms.Label label15;
		private System.Windows.Forms.PictureBox pb_snap;
		private System.Windows.Forms.OpenFileDialog openStudPhoto;
		private System.Windows.Forms.Label label33;
		private VELLENO.UserComponents.clsAlphaNumTbx txtHomeNo;
		private VELLENO.UserComponents.ClsGridControl gdvCourse;
		private System.Windows.Forms.Label label32;
		private System.Windows.Forms.Label label30;
		private VELLENO.UserComponents.clsAlphaNumTbx txtColegeName;
		private string sTempStudId="0";
		private System.Windows.Forms.TabPage tabFollowup;
		private System.Windows.Forms.GroupBox grbAddStatus;
		private VELLENO.UserComponents.clsAlphaNumTbx txtStatus;
		private System.Windows.Forms.RadioButton rdbunproductive;
		private VELLENO.UserComponents.ComButton btnSaveStatus;
		private System.Windows.Forms.RadioButton rdbProductive;
		private System.Windows.Forms.LinkLabel lnkNew;
		private VELLENO.UserComponents.ClsComboBox cmbStatus;
		private System.Windows.Forms.Label label28;
		private VELLENO.UserComponents.ClsGridControl gdview;
		private VELLENO.UserComponents.ClsComboBox cmbsubject;
		private System.Windows.Forms.Label label36;
		private VELLENO.UserComponents.ClsComboBox cmbcourse;
		private System.Windows.Forms.Label label37;
		private VELLENO.UserComponents.clsChar txtSearchLname;
		private VELLENO.UserComponents.clsChar txtSearchFname;
		private System.Windows.Forms.Label label38;
		private System.Windows.Forms.Label label39;
		private System.Windows.Forms.Panel panel1;
		private VELLENO.UserComponents.ComButton btnCancelStatus;
		private System.Windows.Forms.Label lblStudent;
		private System.Windows.Forms.Label label40;
		private System.Windows.Forms.Label label42;
		private System.Windows.Forms.Label label41;
		private System.Windows.Forms.CheckBox chkInterested;
		private System.Windows.Forms.DateTimePicker dtCallBack;
		private System.Windows.Forms.Label lblCallBackDate;
		private System.Windows.Forms.Label label34;
		private VELLENO.UserComponents.clsAlphaNumTbx txtRemarks;
		private VELLENO.UserComponents.ComButton btnSaveCall;
		private System.Windows.Forms.Label label35;
		private VELLENO.UserComponents.ClsGridControl grdLastCallRemarks;
		private System.Windows.Forms.RadioButton rdbRegisteredCourse;
		private System.Windows.Forms.RadioButton rdbEnquiryCourse;
		private System.Windows.Forms.RadioButton rdbAll;
		private VELLENO.UserComponents.ComButton comButton1;
		private System.Windows.Forms.SaveFileDialog saveFileDialog1;
		private System.Windows.Forms.Label lblValidPernlCont;
		private System.Windows.Forms.Label lblValidLastNm;
		private VELLENO.UserComponents.ClsComboBox ddlHearFrom;
		private System.Windows.Forms.Label lblHearFrom;
		private VELLENO.UserComponents.ClsComboBox ddlCategory;
		private System.Windows.Forms.Label lblCategory;
		private Label txtTotalMonthlyAmt;
		private Label txtMonthlyTaxAmt;
		private Label lblMonthlyTax;
		private Label MonthlyCourseFees;
		private Label txtMonthlyFees;
		private Label label21;
		private VELLENO.Class.DataManager manage =new DataManager();
		private DataSync dbsync = new DataSync();
		private clsID maxID =new clsID();
		private clsGetData GetData = new clsGetData();
		private Validation val = new Validation();
		/// <summary>
		/// Read once from getSettings.stax when the form is constructed, so a later change to that
		/// setting does not reach a form that is already open.
		/// </summary>
		private double taxrate = Convert.ToDouble(getSettings.stax);
		private frmRegisterCourse rc=new frmRegisterCourse();

		private string subjectID="";
		private string courseID="";
		private CheckLicenseExpiry checkLic=new CheckLicenseExpiry();

		/// <summary>
		/// Chooses between the two modes: when true, Load switches the form to modify mode and Save
		/// calls UpdateRecords instead of inserting a new row.
		/// </summary>
		public bool isupdate
		{
			get{ return m_Isupdate; }
			set{ m_Isupdate=value; }
		}

			
		public int StudentID
		{
			get{ return m_studentid; }
			set{ m_studentid=value;}
		}

		/// <summary>
		/// Stays true while the picture box shows no chosen photo; saveStudent then stores a null
		/// picture instead of the image bytes.
		/// </summary>
		private bool defaltImage=true;
		private bool restrictDate=false;
		private byte[] studPhoto=new byte[0];
		private int enqStudID=0;
		private string strStudPhoto="";
		private bool m_Isupdate=false;
		private DataSet dsCourse = new DataSet();
		private FrmStudSearch frmsearch= new FrmStudSearch();
		private int selectedStudentID=0;
		private ArrayList canceledSubjects = new ArrayList();
		private bool bCourseByClick=false;
		private bool bSubjectByClick=false;
		private int tempMonthlyFees=0;
		private int tempFullCourseFees=0;
		private bool iTemp=false;
		private DataSet dsRegSubCourse = new DataSet();
		public string sPopStudIds="";
		private int fees1=0;
		private int optionalfeesamount=0;
		private float tax1=0;
		private Label lblCount;
		public DateTimePicker dtEnquiryTo;
		public DateTimePicker dtEnquiryFrom;
		public ComButton btnshow;
		public CheckBox chkDatewise;
		private DataGridViewCheckBoxColumn Select;
		private ComButton btnDeleteRemark;
		private CheckBox chkAll;
		private CheckBox chkAllCourse;
		private DataGridViewCheckBoxColumn select1;
		private clsChar txtF_FName;
		private Label label19;
		private clsChar txtF_LName;
		private ComboBox cboState;
		private clsChar txtM_MName;
		private clsChar txtM_LName;
		private clsChar txtM_FName;
		private Label label20;
		private clsChar txtF_MName;
		private ClsNumbers txtPincode;
		private Label label50;
		private VELLENO.UserComponents.clsAlphaNumTbx txtEnqRemarks;
		private Label label24;
		private Label label25;
		private ComboBox cboCity;
		private Label label26;
		private ClsMobileNo txtContactNo;
		private ClsMobileNo txtMMob;
		private ClsMobileNo txtFMob;
		public new TabControl tabControl1;
		public TabPage tabDetails;
		public Panel pnlFollowupSearch;
		public ComButton btnFollowupReminder;
		private ComButton btnEnquirySource;
		private System.ComponentModel.IContainer components = null;

		public studentEnquiry()
		{
			InitializeComponent();
		}

		/// <summary>
		/// Permissions are only checked in update mode, where the user needs both the edit and the
		/// add right; a new enquiry goes straight to saveStudent. The status code that saveStudent
		/// returns is not used here.
		/// </summary>
		private void btnSave_Click(object sender, System.EventArgs e)
		{
			int r = 0;
			if(m_Isupdate==true)
			{
				if(!getSettings.bIsEdit_UP)
				{
					getSettings.Message_UserPermission("Edit");
					return;
				}
				if(!getSettings.bIsAdd_UP)
				{
					getSettings.Message_UserPermission("Add");
					return;
				}
			}
			r=saveStudent();
			
		}

		/// <summary>
		/// Order matters: the license gate runs before any control is filled, so an unlicensed run
		/// exits without touching the database.
		/// </summary>
		private void studentEnquiry_Load(object sender, EventArgs e)
		{
			// If neither the full nor the trial license passes, the license dialog is shown; any
			// result other than OK ends the whole application.
			if(!checkLic.chkLicense())
			{
				if(!checkLic.chkTrialLicense())
				{
					license lic=new license();
					if(DialogResult.OK != lic.ShowDialog())
					{
						Application.Exit();
						return;
					}
				}
			}
			// Accepts BMP, JPG, JPEG, GIF and PNG files when a photo is picked.
			this.openStudPhoto.Filter = "Image Files(*.BMP;*.JPG;*.JPEG;*.GIF;*.PNG)|*.BMP;*.JPG;*.JPEG*;*.GIF;*.PNG";						
			txtDOB.CustomFormat=(getSettings.s_sDateFormat);
			txtDOB.Format =DateTimePickerFormat.Custom ;
			dtJoining.CustomFormat=(getSettings.s_sDateFormat);
			dtJoining.Format =DateTimePickerFormat.Custom ;			
			// Sets the birth date picker to 1 January 1953 on each load.
			System.DateTime d = System.DateTime.Parse("1-1-1953");
			txtDOB.Value=d;		
			dtJoining.Value=System.DateTime.Now;
			fees=0;
			tax=0;
			totalamt=0;
			lblTax.Text="Tax ("+getSettings.stax +"%) :";
			lblMonthlyTax.Text="Monthly Course Tax ("+getSettings.stax +"%) :";
			rdoMail.Checked=true;
			
			DataSet dsview=new DataSet();
			DataSet dsView1=new DataSet();
			GetData.Fillcombo((ComboBox)cmbCollege,"CollegeDetails","ColName","nColId",true,"ColName");		
				
			fillStateCity();

			// dsCourse keeps a reference to the same course DataSet that is bound to the grid.
			dsView1 = GetData.getInfo("select * from Course order by Name","Course");
			dsCourse = dsView1;
			chkAllCourse.Checked = false;
			gdvCourse.DataSource = dsView1;
			gdvCourse.DataMember = dsView1.Tables[0].ToString();
			// Column 0 is the tick column that saveStudent reads; the width of 10 keeps it narrow.
			gdvCourse.Columns[0].Width = 10;

			// The column hiding and the subject grid binding only run when the course query
			// returned more than the single tick column, which guards the fixed indexes 1 to 7.
			if(gdvCourse.Columns.Count > 1)
			{
				// Column 1 stays in the grid but hidden, because saveStudent reads it as the
				// course ID of each ticked row.
				gdvCourse.Columns[1].Visible = false;
				gdvCourse.Columns[3].Visible = false;
				gdvCourse.Columns[4].Visible = false;
				gdvCourse.Columns[5].Visible = false;
				gdvCourse.Columns[6].Visible = false;
				gdvCourse.Columns[7].Visible = false;
				// The subject grid is bound with a CourseID of -1 filter. This gives it the
				// SubjectCourse columns to hide, and only rows matching that value are shown.
				dsview=GetData.getInfo("select * from SubjectCourse where CourseID=-1 order by Name","SubjectCourse");
				dgSubject.DataSource=dsview;
				dgSubject.DataMember=dsview.Tables[0].ToString();
				dgSubject.Columns[1].Visible=false;
				dgSubject.Columns[3].Visible=false;
				dgSubject.Columns[4].Visible=false;
				dgSubject.Columns[5].Visible=false;
				dgSubject.Columns[6].Visible=false;
				dgSubject.Columns["DurationType"].Visible = false;
			}

			dgSubject.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, ((System.Drawing.FontStyle.Bold)));

			gdvCourse.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 8F, ((System.Drawing.FontStyle.Bold)));

			gdview.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, ((System.Drawing.FontStyle.Bold)));

			grdLastCallRemarks.ColumnHeadersDefaultCellStyle.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, ((System.Drawing.FontStyle.Bold)));

			// In modify mode the select-all boxes and Clear are disabled, the caption and button
			// change, and SetFields loads the stored record.
			if(m_Isupdate)
			{
				chkAllCourse.Enabled = false;
				chkAll.Enabled = false;
				label1.Text="Modify Student Information";
				btnSave.Text="Update";
				SetFields();
				btnDelete.Visible=true;
				btnClear.Enabled=false;
			}
			
			// Applies the current user's rights for the Enquiry form after all the controls are
			// set up.
			getSettings.UserPermission((int)FormID.Enquiry);
		}
		/// <summary>
		/// Returns a status. 2 means validation failed or the user chose not to save a duplicate
		/// name. 0 means the trial limit was reached. 1 means the method went on past those checks.
		/// A result of 1 is also returned when the insert changed no rows, so it does not by itself
		/// mean that a row was written.
		/// </summary>
		int saveStudent()
		{
            
			if(!RequiredField())
			{
				return 2;
			}
			else
			{
				if(m_Isupdate==true)
				{	

					UpdateRecords();
				}
				else
				{

                    DataSet dsDupInv;
                    // Applies only under a trial license, when the full license check fails. The
                    // new insert is refused once 25 or more StudentReg rows have Reg = 0. Since
                    // new enquiries are written with Reg = 0, the 25th saved enquiry blocks the
                    // 26th.
                    if (!checkLic.chkLicense() && checkLic.chkTrialLicense())
                    {
                        dsDupInv = GetData.getInfo("select * from StudentReg where Reg = 0", "StudentReg");
                        if (dsDupInv.Tables[0].Rows.Count >= 25)
                        {
                            getSettings.Message_Warning("Trial version allows only 25 entries. Please upgrade to premium version for unlimited entries. Please contact Bellaro Solutions Pvt. Ltd. for obtaining premium license for unlimited usage.");
                            return 0;
                        }
                    }

                    #region student Student Duplication Check
                    // Matches on trimmed first, middle and last names together. A hit only asks
                    // the user to confirm; answering No moves focus to the first name and returns
                    // 2.
                    DataSet dsRecords1 = checkStudNameExists();
                    if(dsRecords1.Tables[0].Rows.Count>0)
                    {
                        DialogResult dlgAns=getSettings.Message_WarningConfirmation("Student with this name is already exists.\n\nDo you want to continue?");
                        if(dlgAns==DialogResult.No)
                        {
                            txtFName.Focus();
                            return 2;
                        }
                    }
                    #endregion

					// keyvalue and values are reused for every link row written below: the column
					// names stay fixed and only the two values change on each call.
					object[] keyvalue=new object[2];
					object[] values=new object[2];
					char[] delimiter = new char[] { ',' };
					subjectID="";
					courseID="";
					string ans="";

                    // EndEdit commits a checkbox that is still being edited, so a tick the user
                    // just clicked is counted. EditedFormattedValue then reads "True" for ticked
                    // rows. The ID in column 1 is added with a trailing comma, for example "3,7,"
                    // when the rows with IDs 3 and 7 are ticked.
                    for (int i = 0; i < dgSubject.RowCount; i++)
					{
						dgSubject.EndEdit();
						
						ans=dgSubject.Rows[i].Cells[0].EditedFormattedValue.ToString();

						if(ans=="True")
						{
							subjectID=subjectID+dgSubject.Rows[i].Cells[1].Value.ToString()+",";
						}

					}

                    // Same collection as for subjects, building the comma-terminated list of
                    // ticked course IDs from column 1 of the course grid.
                    for (int j = 0; j < gdvCourse.RowCount; j++)
					{
						gdvCourse.EndEdit();
						
						ans=gdvCourse.Rows[j].Cells[0].EditedFormattedValue.ToString();

						if(ans=="True")
						{
							courseID=courseID+gdvCourse.Rows[j].Cells[1].Value.ToString()+",";
						}

					}

					int result=0;
					string sDate="";
					// content is only reset when imgSource is "Browse" or "WebCam". For any other
					// value it keeps what it already held. In the browse branch, a failure while
					// converting the image is swallowed and content is left unchanged.
					if(imgSource == "Browse")
					{
						try
						{
							if(!this.defaltImage)
							{
								content = imageToByteArray(this.pb_snap.Image);
							}
							else
							{
								content = null;
							}
						}
						catch(Exception)
						{
						}
					}
					else
					{
						if(imgSource == "WebCam")
						{
							if(!this.defaltImage)
							{
								content = imageToByteArray(this.pb_snap.Image);
							}
							else
							{
								content = null;
							}
						}
					}
					DataManager.GetConnection();
					// OleDb binds parameters by position, not by name. The Parameters.Add calls
					// below must therefore stay in exactly the same order as the placeholders in
					// this column list.
					OleDbCommand myCmd = new OleDbCommand("Insert into StudentReg(StudID,FName,MName,LName,Gender,DOB,Address,City,Contact,FMob," +
						"MMob,Home,EMailID,CollegeID,Stream,Class,Reg,JoinDate,Reference,Picture,Category,HearFrom,F_FName,F_MName,F_LName,M_FName,"+
						"M_MName,M_LName,State,Pincode,Remarks) " +
						"values(@StudID,@FName,@MName,@LName,"+
						"@Gender,@DOB,@Address,@City,@Contact,@FMob," +
						"@MMob,@Home,@EMailID,@CollegeID,@Stream,@Class,@Reg,@JoinDate,@Reference,@Picture,@Category,@HearFrom,@F_FName,@F_MName,@F_LName,@M_FName,"+
						"@M_MName,@M_LName,@State,@Pincode,@Remarks)",manage.Connect());

					// The new StudID comes from clsID.MaxID on StudentReg. The same ID is later
					// written into every subject and course link row.
					ID=maxID.MaxID("StudentReg","StudID");  
	
					myCmd.Parameters.Add("@StudID",OleDbType.Numeric,100).Value = ID;
					myCmd.Parameters.Add("@FName",OleDbType.VarChar,50).Value = txtFName.Text.Trim();
					myCmd.Parameters.Add("@MName",OleDbType.VarChar,50).Value = txtMName.Text.Trim();	
					myCmd.Parameters.Add("@LName",OleDbType.VarChar,50).Value = txtLName.Text.Trim();
					// Gender is stored as 0 when rdoMail is checked and 1 otherwise.
					if(rdoMail.Checked == true)
					{
						myCmd.Parameters.Add("@Gender",OleDbType.Numeric).Value = 0;
					}
					else
					{
						myCmd.Parameters.Add("@Gender",OleDbType.Numeric).Value = 1;
					}
					myCmd.Parameters.Add("@DOB",OleDbType.Date).Value = getSettings.getDate_en_us(txtDOB.Value).Date;
					// Single quotes in the address are replaced with '*' before storing.
					myCmd.Parameters.Add("@Address",OleDbType.VarChar,200).Value = txtAddress.Text.Trim().Replace("'","*");
					myCmd.Parameters.Add("@City",OleDbType.VarChar,50).Value = cboCity.Text.Trim();
					myCmd.Parameters.Add("@Contact",OleDbType.VarChar,50).Value = txtContactNo.Text.Trim();
					myCmd.Parameters.Add("@FMob",OleDbType.VarChar,50).Value= txtFMob.Text.Trim();	
					myCmd.Parameters.Add("@MMob",OleDbType.VarChar,50).Value = txtMMob.Text.Trim();
					myCmd.Parameters.Add("@Home",OleDbType.VarChar,50).Value = txtHomeNo.Text.Trim();	
					myCmd.Parameters.Add("@EMailID",OleDbType.VarChar,50).Value = txtEMail.Text.Trim();
					myCmd.Parameters.Add("@CollegeID",OleDbType.Numeric).Value = Convert.ToInt32(cmbCollege.SelectedValue);
					myCmd.Parameters.Add("@Stream",OleDbType.VarChar,50).Value = txtStream.Text.Trim();
					myCmd.Parameters.Add("@Class",OleDbType.VarChar,50).Value = txtClass.Text.Trim();	
					// Reg is always 0 for a row created here; the trial limit above counts rows
					// with this value.
					myCmd.Parameters.Add("@Reg",OleDbType.Numeric,2).Value = 0;
					myCmd.Parameters.Add("@JoinDate",OleDbType.Date).Value = getSettings.getDate_en_us(dtJoining.Value).Date;
                    myCmd.Parameters.Add("@Reference",OleDbType.VarChar,50).Value = txtReference.Text.Trim();	
					// With no photo content, DBNull is passed so the Picture column is stored
					// empty.
					if(content!=null)
						myCmd.Parameters.Add("@Picture",OleDbType.Binary).Value = content;
					else
						myCmd.Parameters.Add("@Picture",OleDbType.Binary).Value = System.DBNull.Value;						
					myCmd.Parameters.Add("@Category",OleDbType.VarChar,50).Value = ddlCategory.Text;
					myCmd.Parameters.Add("@HearFrom",OleDbType.VarChar,50).Value = ddlHearFrom.Text;	
					myCmd.Parameters.Add("@F_FName",OleDbType.VarChar,50).Value = txtF_FName.Text.Trim();
					myCmd.Parameters.Add("@F_MName",OleDbType.VarChar,50).Value = txtF_MName.Text.Trim();	
					myCmd.Parameters.Add("@F_LName",OleDbType.VarChar,50).Value = txtF_LName.Text.Trim();
					myCmd.Parameters.Add("@M_FName",OleDbType.VarChar,50).Value = txtM_FName.Text.Trim();
					myCmd.Parameters.Add("@M_MName",OleDbType.VarChar,50).Value = txtM_MName.Text.Trim();	
					myCmd.Parameters.Add("@M_LName",OleDbType.VarChar,50).Value = txtM_LName.Text.Trim();
					myCmd.Parameters.Add("@State",OleDbType.VarChar,50).Value = cboState.Text.Trim();
					myCmd.Parameters.Add("@Pincode",OleDbType.VarChar,15).Value = txtPincode.Text.Trim();
					// Unlike the other text fields, remarks have each single quote doubled before
					// the value is bound.
					myCmd.Parameters.Add("@Remarks",OleDbType.VarChar,250).Value = txtEnqRemarks.Text.Replace("'","''").Trim();
					// The finally block closes the shared DataManager connection and disposes the
					// command even if the insert throws; the exception still propagates to the
					// caller.
					try
					{
						result=myCmd.ExecuteNonQuery();
					}
					finally
					{
						DataManager.conn.Close();
						myCmd.Dispose();
					}
					keyvalue[0]="StudId";
					keyvalue[1]="CourseId";
	
					// Links and the success message depend on the insert reporting one row.
					// Example: subjectID "3,7," becomes "3,7" after RemoveLastComa, splits into
					// ["3","7"], and gives two StudentEnquirySubject rows, (ID,3) and (ID,7). Each
					// SaveData result overwrites result, but nothing reads it afterwards.
					if(result==1)
					{	
						if(subjectID!="")
						{
							subjectID= val.RemoveLastComa(subjectID);
							idarr=subjectID.Split(delimiter);
							for (int j=0;j<idarr.Length;j++)
							{
								values[0]=ID;
								values[1]=System.Convert.ToInt32(idarr[j]);
								result=dbsync.SaveData("StudentEnquirySubject",keyvalue,values,1);			
							}
						}
						if(courseID!="")
						{

							courseID= val.RemoveLastComa(courseID);
							idarrCourse=courseID.Split(delimiter);
							for (int l=0;l<idarrCourse.Length;l++)
							{
								values[0]=ID;
								values[1]=System.Convert.ToInt32(idarrCourse[l]);
								result=dbsync.SaveData("StudentEnquiryCourse",keyvalue,values,1);			
							}
						}
						getSettings.Message_Success_Info("Student Details Saved Successfully.");
						// Clear resets the form after a successful save.
						Clear();
					}
				}

				return 1;
			}
		}

		/// <summary>
		/// Writes the photo to the student photos folder as "&lt;studID&gt;.jpg". Any existing file
		/// with that name is deleted first; a failed delete is ignored.
		/// </summary>
		void savePhoto(int studID)
		{   
			string path = ControlClass.getStudentPhotosPath + @"\";
			string photoName=studID+".jpg"; 
			if(File.Exists(path+photoName)==true)
			{
				try
				{
					File.Delete(path+photoName);
				}
				catch(Exception ex)
				{
						
				}
			}
			// A browsed photo is reloaded from the selected file path and saved in JPEG format. If
			// no file name is set, nothing is written. If loading or saving fails, the method
			// returns.
			if(imgSource == "Browse")
			{
				try
                {
                    if (openStudPhoto.FileName != "")
                    {
                        using (System.Drawing.Bitmap bmp = new System.Drawing.Bitmap(openStudPhoto.FileName))
                        {
                            bmp.Save(path+photoName,System.Drawing.Imaging.ImageFormat.Jpeg);
                        }
                    }
				}
				catch(Exception ex)
				{
					return;
				}
			}
			// A webcam photo is copied from the picture box image into a new bitmap and saved in
			// JPEG format. This branch has no exception handling, so a failure here reaches the
			// caller.
			if(imgSource == "WebCam")
			{
				string path1 = ControlClass.getStudentPhotosPath + @"\";
				string photoName1=studID+".jpg"; 
				System.Drawing.Bitmap bmp = new System.Drawing.Bitmap(pb_snap.Image);
				bmp.Save(path1+photoName1,System.Drawing.Imaging.ImageFormat.Jpeg);
				bmp.Dispose();
			}
		}
	
		/// <summary>
		/// Builds three "=" conditions that pair FName, MName and LName with the trimmed text box
		/// values and passes them to GetDataAsOutByCondition on StudentReg. The result is only used
		/// through its first table's row count.
		/// </summary>
		DataSet checkStudNameExists()
		{
			object[] joincolumns = new object[1];
			object[] m_maincolumns = new object[1];
			joincolumns[0] = "FName";
			m_maincolumns[0] = "FName";
			object[] optr=new object[3];
			object[] columnNames = new object[3];
			object[] columnValues = new object[3];

			optr[0]="=";
			optr[1]="=";
			optr[2]="=";

			columnNames[0]="FName";
			columnNames[1]="MName";
			columnNames[2]="LName";

			columnValues[0]=txtFName.Text.Trim();
			columnValues[1]=txtMName.Text.Trim();
			columnValues[2]=txtLName.Text.Trim();

			DataSet dsHRMS=new DataSet();
            dsHRMS = GetData.GetDataAsOutByCondition("StudentReg", joincolumns, m_maincolumns, 1, 2, columnNames, columnValues, optr);
			return dsHRMS;
		}
	}
} //END OF NAMESPACE 
