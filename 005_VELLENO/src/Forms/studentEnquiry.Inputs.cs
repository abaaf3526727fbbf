/*
 * Handles the input side of the student enquiry form. It resets the form, validates personal
 * fields, adds new colleges and follow-up statuses to their lookup tables, takes a photo from a
 * file or webcam, and records follow-up calls. Ticking courses in gdvCourse rebuilds the dgSubject
 * grid from the SubjectCourse rows of every ticked course. It then locks rows the student is
 * already registered for (dsRegSubCourse) and totals course-level fees and tax into the fee boxes,
 * adding subject fees listed in registeredsubjects. The shared fields fees, tax, totalamt,
 * tempFullCourseFees and tempMonthlyFees carry these totals on to dgCourse_CellClick.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Imaging;
using VELLENO.Class;
using GsmComm.GsmCommunication;
using GsmComm.PduConverter;

namespace VELLENO.Forms
{
	public partial class studentEnquiry : Form
	{
		/// <summary>
		/// Returns the form to a blank state. Every input, the ticks in both grids and all fee
		/// totals are zeroed, ID goes back to 0, the button reads "Save" again and btnDelete is
		/// disabled.
		/// </summary>
		private void Clear()
		{
			pb_snap.Image=null;
			fillStateCity();
			txtFName.Clear();
			txtMName.Clear();
			txtLName.Clear();
			// Resets the birth date to a fixed past default rather than today, because
			// RequiredField rejects any birth date on or after today.
			DateTime dob=System.DateTime.Parse("1-1-1953");
			txtDOB.Value=dob;
			dtJoining.Value=System.DateTime.Now.Date;
			txtAddress.Clear();
			cboCity.Text="";
			cboState.Text="";
			txtPincode.Clear();
			txtContactNo.Clear();
			txtFMob.Clear();
			txtMMob.Clear();
			txtHomeNo.Clear();
			txtEMail.Clear();
			cmbCollege.SelectedIndex=-1;
			ddlCategory.SelectedIndex=-1;
			ddlHearFrom.SelectedIndex=-1;
			txtStream.Clear();
			txtClass.Clear();
			txtReference.Clear();
			txtF_FName.Clear();
			txtF_MName.Clear();
			txtF_LName.Clear();
			txtM_FName.Clear();
			txtM_MName.Clear();
			txtM_LName.Clear();
			txtEnqRemarks.Clear();
			// Unbinding removes every subject row; subjects only come back when a course is ticked
			// in gdvCourse_CellClick.
			dgSubject.DataSource=null;
			for(int i=0;i<gdvCourse.Rows.Count;i++)
			{
				gdvCourse.Rows[i].Cells[0].Value=false;
			}
			lblFees.Text="0";
			txtTaxAmount.Text="0";
			txtTotalAmount.Text="0";
			txtMonthlyFees.Text="0";
			txtMonthlyTaxAmt.Text="0";
			txtTotalMonthlyAmt.Text="0";
			fees1=0;
			fees=0;
			totalamt=0.00F;
			tax1=0.00F;
			tax=0.00F;
			btnSave.Text="Save";
			ID=0;
			btnDelete.Enabled=false;
			// Loads the default photo from the application folder, and the label is set back to
			// "Add Photo" so that the next click on label33 opens the photo source choice.
			pb_snap.Image = new Bitmap(Application.StartupPath +"/DefaultPhoto.jpg");
			label33.Text="Add Photo";
			// bCourseByClick is true only while chkAllCourse is changed from code and is reset
			// straight after; bSubjectByClick is paired with chkAll the same way.
			bCourseByClick=true;
			chkAllCourse.Checked=false;
			bCourseByClick=false;
			chkAllCourse.Enabled=true;
			bSubjectByClick=true;
			chkAll.Checked=false;
			bSubjectByClick=false;
			chkAll.Enabled=true;
		}

		void btnColPnlClose_Click(object sender, EventArgs e)
		{
			pnlCollege.Visible=false;
		}

		void btnColegesave_Click(object sender, EventArgs e)
		{
			// Adding a college needs the add permission; without it the user sees a permission
			// message and nothing is saved.
			if(VELLENO.Class.getSettings.bIsAdd_UP==false)
			{
				getSettings.Message_UserPermission("Add");
				return;
			}
			else
			{
				if(txtColegeName.Text.Trim().Length==0)
				{
					getSettings.Message_Warning("College name can not be blank.");
					txtColegeName.Focus();
					cmbCollege.Refresh();
					return;
				}
				// Names under five characters are saved after a Yes confirmation and go to
				// newcolledge without the duplicate lookup; only longer names are checked against
				// CollegeDetails.
				if(txtColegeName.Text.Trim().Length<5)
				{
					if(getSettings.Message_WarningConfirmation("Colledge name is too short. Do you really want to proceed? ")==DialogResult.Yes)
					{
						newcolledge();
					}
				}
				else
				{
					if(CheckCollegeNameExists()==true)
						newcolledge();
					else
					{
						getSettings.Message_Warning("College name already exists.");
						txtColegeName.Focus();
						return;
					}
					
					
				}
				
			}
		}
		/// <summary>
		/// Returns true when no CollegeDetails row matches the trimmed name, so true means the name
		/// is free to add and false means it already exists.
		/// </summary>
		private bool CheckCollegeNameExists()
		{
			object[] ob ={"ColName",txtColegeName.Text.Trim(),"nColId"};
			System.Data.DataSet ds = new System.Data.DataSet();
			ds = GetData.GetDataAsOut2("CollegeDetails", ob,2);
			if(ds.Tables[0].Rows.Count>0)
				return false;
			else
				return true;
		}
		/// <summary>
		/// Inserts the college with the next id from maxID.MaxID, with single quotes doubled in the
		/// name. When SaveData returns anything but 1, nothing else happens and the panel stays
		/// open with the typed name.
		/// </summary>
		void newcolledge()
		{
			int flag = 0;
			object[] objfields1 ={"nColId","ColName"};
			object[] objdata1 ={maxID.MaxID("CollegeDetails"," nColId"),txtColegeName.Text.Trim().Replace("'","''")};
			flag = dbsync.SaveData("CollegeDetails",objfields1,objdata1,1);
			if(flag==1)
			{
				getSettings.Message_Success_Info("College name saved successfully.");
				// The data source must be detached before Items.Clear, because WinForms refuses to
				// change the Items of a data-bound combo box.
				cmbCollege.DataSource=null;
				cmbCollege.Items.Clear();
				GetData.Fillcombo(cmbCollege, "CollegeDetails", "ColName", "nColId", false,"");
				cmbCollege.Refresh();
				// Selecting by display text after the refill picks the college that was just
				// added.
				cmbCollege.Text=txtColegeName.Text.Trim();
				txtColegeName.Text="";
				pnlCollege.Visible=false;
			}
		}
		void btnNewCollege_Click(object sender, EventArgs e)
		{
			pnlCollege.Visible=true;
			txtColegeName.Clear();
			txtColegeName.Focus();
		}
		/// <summary>
		/// Runs the checks in a fixed order and returns false at the first failure, after one
		/// warning and focusing the field. The rules are: first name present, birth date before
		/// today, enquiry date not after today, personal contact present with no '.', land line (if
		/// given) at least 10 characters, parents' mobiles with no '.', and email (if given)
		/// accepted by val.EmailValidation.
		/// </summary>
		private bool RequiredField()
		{
			bool chkRequired=true;
			// Trimming dots as well makes a first name made only of dots, such as "..", count as
			// blank.
			if(txtFName.Text.Trim()=="" || txtFName.Text.Trim(('.')) =="")
			{
				chkRequired=false;
				getSettings.Message_Warning("Please enter first name.");
				txtFName.Focus();
				return chkRequired;
			}
			else if(txtDOB.Value.Date >= System.DateTime.Now.Date)
			{
				chkRequired = false;
					getSettings.Message_Warning("Date of Birth has to be a date prior to todays date.");
					txtDOB.Focus();
				return chkRequired;
			}
			else if(dtJoining.Value.Date > System.DateTime.Now.Date)
			{
				chkRequired=false;
				getSettings.Message_Warning("Enquiry date can not be greater than todays date.");
				dtJoining.Focus();
				return chkRequired;
			}
			else if(txtContactNo.Text.Trim()=="")
			{
				chkRequired = false;
					getSettings.Message_Warning("Please enter personal contact.");
					txtContactNo.Focus();
				return chkRequired;
			}
			
			else if(txtContactNo.Text.Trim()!="")
			{
				if(txtContactNo.Text.Contains("."))
				{
					chkRequired = false;
					getSettings.Message_Warning("Invalid mobile number.");
					txtContactNo.Focus();
					return chkRequired;
				}
			}
			// Only the length is checked; with txtHomeNo_KeyPress allowing digits and parentheses,
			// "(022)1234" has 9 characters and is rejected.
			if(txtHomeNo.Text.Trim().Length!=0)
			{
				if(txtHomeNo.Text.Trim().Length<10)
				{
					chkRequired = false;
					getSettings.Message_Warning("Invalid Land Line number.");
					txtHomeNo.SelectAll();
					txtHomeNo.Focus();
					return chkRequired;
				}
			
			}
			
			if(txtFMob.Text!="")
			{
				if(txtFMob.Text.Contains("."))
				{
					chkRequired = false;
					getSettings.Message_Warning("Invalid mobile number.");
					txtFMob.Focus();
					return chkRequired;
				}
			}
			if(txtMMob.Text!="")
			{
				if(txtMMob.Text.Contains("."))
				{
					chkRequired = false;
					getSettings.Message_Warning("Invalid mobile number.");
					txtMMob.Focus();
					return chkRequired;
				}
			}
			
			
			if(txtEMail.Text.Trim()!="")
			{
				// No warning is shown here when the email fails; the field is only focused and
				// selected.
				if(val.EmailValidation(txtEMail)==false)
				{
					chkRequired=false;
					txtEMail.Focus();
					txtEMail.SelectAll();
					return chkRequired;
				}
			}
			return chkRequired;
		}
		
		/// <summary>
		/// Scans dgSubject, not gdvCourse, and returns true at the first ticked subject; an empty
		/// grid gives false. EditedFormattedValue counts a tick still being edited in the current
		/// cell.
		/// </summary>
		private bool checkCourseSelected()
		{
			bool courseselected=false;
			for(int i=0;i<dgSubject.RowCount; i++)
			{
				string chkcourseselect=dgSubject.Rows[i].Cells[0].EditedFormattedValue.ToString();
				if(chkcourseselect=="True")
				{
					courseselected=true;
					break;
				}
			}
			return courseselected;
		}

		/// <summary>
		/// Trimming on leave keeps the stored names the same as the trimmed values that
		/// RequiredField checks.
		/// </summary>
		void txtFName_Leave(object sender, EventArgs e)
		{
			txtFName.Text=txtFName.Text.Trim();
		}
		
		void txtMName_Leave(object sender, EventArgs e)
		{
			txtMName.Text=txtMName.Text.Trim();
		}
		
		void txtLName_Leave(object sender, EventArgs e)
		{
			txtLName.Text=txtLName.Text.Trim();
		}
		
		void pb_snap_Click(object sender, EventArgs e)
		{
			
		}
		
		/// <summary>
		/// With the label reading "Add Photo", showImageDialog picks the source: "Browse" opens a
		/// file and "WebCam" opens the capture dialog, and any other answer does nothing. A chosen
		/// image sets defaltImage false and flips the label to "Clear Photo". Otherwise the click
		/// restores the default photo. imgSource is kept because UpdateRecords reads it.
		/// </summary>
		void label33_Click(object sender, EventArgs e)
		{
			if(label33.Text=="Add Photo")
			{
				imgSource=showImageDialog();
				if(imgSource=="Browse")
				{
					if(openStudPhoto.ShowDialog()==DialogResult.OK)
					{
						// Image.FromFile keeps the file open for as long as the image lives.
						pb_snap.Image =Image.FromFile(openStudPhoto.FileName);
						defaltImage=false;
						label33.Text="Clear Photo";
					}
				}
				else if(imgSource=="WebCam")
				{
					WebCamCapture obj = new WebCamCapture();
					obj.ShowDialog(this);
					if(obj.WebCamImage!=null)
					{
						pb_snap.Image = obj.WebCamImage;
						defaltImage=false;
						label33.Text="Clear Photo";
					}
				}
			}
			else
			{
				pb_snap.Image =Image.FromFile(Application.StartupPath +"/DefaultPhoto.jpg");
				defaltImage=true;
				label33.Text="Add Photo";
			}
			// The replaced images are not disposed here, so a forced collection and a wait for
			// finalizers let them be finalized and their file handles released.
			GC.Collect();
			GC.WaitForPendingFinalizers();
		}
		

		
		void label33_MouseHover(object sender, EventArgs e)
		{
			label33.ForeColor=System.Drawing.Color.Red;
		}
		
		void label33_MouseLeave(object sender, EventArgs e)
		{
			label33.ForeColor=System.Drawing.Color.Blue;
		}
		
		void studentEnquiry_FormClosing(object sender, FormClosingEventArgs e)
		{
			// Disposing the shown image on close releases the file or stream behind it.
			if(pb_snap.Image !=null) pb_snap.Image.Dispose();
		}
		
		void txtHomeNo_KeyPress(object sender, KeyPressEventArgs e)
		{
			base.OnKeyPress(e);
			char keyPressed = e.KeyChar;
			// Lets through only digits, backspace (8), Enter (13) and parentheses; setting Handled
			// drops every other key.
			if((!char.IsDigit(keyPressed)) && (keyPressed != (char)8) && (keyPressed != 13) && (keyPressed != '(') && (keyPressed != ')'))
			{
				e.Handled = true;
			}
		}
		
		/// <summary>
		/// Ticks or unticks a course, then rebuilds dgSubject and every fee total from scratch.
		/// Clicks on the header row (-1) or on any column other than the checkbox column 0 do
		/// nothing.
		/// </summary>
		void gdvCourse_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			if(e.RowIndex==-1)
			{
				return;
			}
			int RowNo = e.RowIndex;
			if(e.ColumnIndex==0)
			{
				// The cell still shows its state from before this click, so "False" means the user
				// is ticking the course and the value is set to true explicitly.
				string chkcourse=gdvCourse.Rows[RowNo].Cells[0].EditedFormattedValue.ToString();
				if(chkcourse=="False")
				{
					gdvCourse.Rows[RowNo].Cells[0].Value=true;
					bool boolCheck=true;
					// If every course row is now ticked, chkAllCourse is checked as well.
					for(int i=0;i<gdvCourse.Rows.Count; i++)
					{
						if(Convert.ToBoolean(gdvCourse.Rows[i].Cells[0].FormattedValue)==false)
						{
							boolCheck=false;
							break;
						}
					}
					if(boolCheck==true)
					{
						bCourseByClick=true;
						chkAllCourse.Checked=true;
						bCourseByClick=false;
					}
				}
				else
				{
					// In SubjectCourse, CourseID is the subject id and Course is the parent
					// course. A course can only be unticked when PaymentDetails has no payment
					// from this student for any of its subjects.
					System.Data.DataSet ds = new System.Data.DataSet();
					ds = GetData.getInfo("select PayID from PaymentDetails where StudID="+this.ID+" and CourseID in (select CourseID from SubjectCourse where Course="+gdvCourse.Rows[RowNo].Cells[1].Value.ToString()+")","PaymentDetails");
					if(ds.Tables[0].Rows.Count==0)
					{
						gdvCourse.Rows[RowNo].Cells[0].Value=false;
						bCourseByClick=true;
						chkAllCourse.Checked=false;
						bCourseByClick=false;
					}
					else
						getSettings.Message_Warning("Can not remove the course because student is doing payment for this course.");

					
				}
				System.Data.DataTable dtRowSub = new System.Data.DataTable();
				dtRowSub.Columns.Add("CourseID", Type.GetType("System.Int32"));
				dtRowSub.Columns.Add("Name", Type.GetType("System.String"));
				dtRowSub.Columns.Add("Fees", Type.GetType("System.Int32"));
				dtRowSub.Columns.Add("Duration", Type.GetType("System.String"));
				dtRowSub.Columns.Add("Course", Type.GetType("System.Int32"));
				dtRowSub.Columns.Add("MonthlyFees",Type.GetType("System.Int32"));
				// Starting with "0" keeps the IN list valid; for example, courses 3 and 7 ticked
				// give "0,3,7".
				string strCourse = "0";
				foreach(DataGridViewRow row in gdvCourse.Rows)
				{
					// Courses holding a registered subject (column 1 of dsRegSubCourse is the
					// parent course) are forced ticked, greyed and read-only. This runs after the
					// untick step above, so such a course ends up ticked again.
					if(dsRegSubCourse.Tables.Count > 0)
					{
						for(int J=0;J<dsRegSubCourse.Tables[0].Rows.Count;J++)
						{
							if(Convert.ToInt32(row.Cells[1].Value) == Convert.ToInt32(dsRegSubCourse.Tables[0].Rows[J][1]))
							{
								row.Cells[0].Value = 1;
								row.DefaultCellStyle.BackColor = System.Drawing.Color.LightGray;
								row.Cells[0].ReadOnly=true;
							}
						}
					}
					if(Convert.ToBoolean(row.Cells[0].Value))
						strCourse = strCourse + "," + row.Cells[1].Value.ToString();
				}
				System.Data.DataSet dsData1 = GetData.getInfo("select * from SubjectCourse where CourseID>0 and Course IN("+strCourse+") order by Name","SubjectCourse");
				int i1;
				for(i1=0;i1<dsData1.Tables[0].Rows.Count;i1++)
				{
					System.Data.DataRow dr=dtRowSub.NewRow();
					dr[0] = dsData1.Tables[0].Rows[i1][0].ToString();
					System.Data.DataSet ds = new System.Data.DataSet();
					// Each subject costs one more query to look up its parent course name, and the
					// row is shown as "Subject (Course)".
					ds =GetData.getInfo("Select Name from Course where CourseID="+Convert.ToInt32(dsData1.Tables[0].Rows[i1][4].ToString()),"Course");
					dr[1]=dsData1.Tables[0].Rows[i1][1].ToString()+" ("+ ds.Tables[0].Rows[0][0].ToString()+")";
					
					dr[2]=dsData1.Tables[0].Rows[i1][2].ToString();
					dr[3]=dsData1.Tables[0].Rows[i1][3].ToString();
					dr[4]=dsData1.Tables[0].Rows[i1][4].ToString();
					dr[5]=dsData1.Tables[0].Rows[i1][5].ToString();
					dtRowSub.Rows.Add(dr);
				}
				
					// Rebinding drops every earlier subject tick, so the ticks are set again
					// below.
					dgSubject.DataSource=dtRowSub;
					chkAll.Checked=false;
					// Subjects whose parent course is ticked and flagged IsCourseLevel are ticked
					// and locked, because the course fee already covers them.
					for(int i=0;i<dgSubject.Rows.Count;i++)
					{
						for(int j=0;j<gdvCourse.Rows.Count;j++)
						{
							if(Convert.ToBoolean(gdvCourse.Rows[j].Cells["IsCourseLevel"].FormattedValue) & Convert.ToBoolean(gdvCourse.Rows[j].Cells[0].FormattedValue) & Convert.ToInt32(dgSubject.Rows[i].Cells["Course"].FormattedValue)==Convert.ToInt32(gdvCourse.Rows[j].Cells[1].FormattedValue))
							{
								dgSubject.Rows[i].Cells[0].Value=1;
								dgSubject.Rows[i].Cells[0].ReadOnly=true;
							}
						}
						
					}
				// The grid adds a checkbox column at index 0, so table column n shows as grid cell
				// n+1. Hiding cells 1, 3, 4, 5 and 6 leaves only the tick and the subject name
				// visible.
				dgSubject.Columns[1].Visible=false;
				dgSubject.Columns[3].Visible=false;
				dgSubject.Columns[4].Visible=false;
				dgSubject.Columns[5].Visible=false;
				dgSubject.Columns[6].Visible=false;
				
				fees=0;
				fees_M=0;
				tax=0.00F;
				tax_M=0.00F;
				totalamt=0.00F;
				totalamt_M=0.00F;
				float taxamt=0.00F;
				float taxamt_M=0.00F;
				// Only ticked course-level courses count. Tax is worked out again from the running
				// sum each time, so the last pass holds the tax on the full sum; for example, fees
				// of 10000 at a taxrate of 18 give 1800 tax and a total of 11800.
				for(int j=0;j<gdvCourse.Rows.Count;j++)
				{
					if(Convert.ToBoolean(gdvCourse.Rows[j].Cells["IsCourseLevel"].FormattedValue) & Convert.ToBoolean(gdvCourse.Rows[j].Cells[0].FormattedValue))
					{
						fees=fees + Convert.ToInt32(gdvCourse.Rows[j].Cells["Fees"].FormattedValue);
						taxamt=Convert.ToInt32((fees * this.taxrate) / 100);
						totalamt=fees+taxamt;
						fees_M=fees_M + Convert.ToInt32(gdvCourse.Rows[j].Cells["MonthlyFees"].FormattedValue);
						taxamt_M=Convert.ToInt32((fees_M * this.taxrate) / 100);
						totalamt_M=fees_M+taxamt_M;
					}
				}
				txtTaxAmount.Text=Convert.ToString(taxamt);
				lblFees.Text=Convert.ToString(fees);
				txtTotalAmount.Text=Convert.ToString(totalamt);
				
				txtMonthlyFees.Text=Convert.ToString(fees_M);
				txtTotalMonthlyAmt.Text=Convert.ToString(totalamt_M);
				txtMonthlyTaxAmt.Text=Convert.ToString(taxamt_M);

				#region "subjects"
				// Adds the fees of the subjects saved on the enquiry (registeredsubjects, set by
				// SetFields) on top of the course-level totals shown above.
				if(registeredsubjects!=null)
				{
					for(int i=0;i<registeredsubjects.Length;i++)
					{
							for(int j=0;j<dgSubject.RowCount; j++)
							{
								if(dsRegSubCourse.Tables.Count > 0)
								{
									for(int J=0;J<dsRegSubCourse.Tables[0].Rows.Count;J++)
									{
										if(Convert.ToInt32(dgSubject.Rows[j].Cells[1].FormattedValue) == Convert.ToInt32(dsRegSubCourse.Tables[0].Rows[J][0]))
										{
											dgSubject.Rows[j].Cells[0].Value = 1;
											dgSubject.Rows[j].DefaultCellStyle.BackColor = System.Drawing.Color.LightGray;
											dgSubject.Rows[j].Cells[0].ReadOnly=true;
										}
									}
								}
								// Subjects whose Fees and MonthlyFees are both 0 are always ticked
								// and locked.
								for(int k=0;k<dgSubject.Rows.Count;k++)
								{
									if(Convert.ToInt32(dgSubject.Rows[k].Cells["Fees"].FormattedValue) 
									   == 0 & Convert.ToInt32(dgSubject.Rows[k].Cells["MonthlyFees"].FormattedValue)==0)
									{
										dgSubject.Rows[k].Cells[0].Value = 1;
										dgSubject.Rows[k].Cells[0].ReadOnly=true;
									}
								}
								if(Convert.ToInt32(registeredsubjects[i])==Convert.ToInt32(dgSubject.Rows[j].Cells[1].Value))
								{
									// Blank fee cells are set to "0" so the integer conversions
									// below do not fail on empty text.
									if(string.IsNullOrEmpty(dgSubject.Rows[j].Cells["Fees"].FormattedValue.ToString()))
										dgSubject.Rows[j].Cells["Fees"].Value="0";
									
									if(string.IsNullOrEmpty(dgSubject.Rows[j].Cells["MonthlyFees"].FormattedValue.ToString()))
										dgSubject.Rows[j].Cells["MonthlyFees"].Value="0";
									
									// A one-time fee takes priority, and the monthly fee is used
									// only when Fees is 0. fees1 drops to 0 when the subject's
									// course is ticked at course level. Example: lblFees 10000
									// plus a subject fee of 2000 at a taxrate of 18 gives 12000,
									// with 360 added to the tax.
									if(Convert.ToInt32(dgSubject.Rows[j].Cells["Fees"].FormattedValue)>0)
									{
										dgSubject.Rows[j].Cells[0].Value=1;
										fees1=Convert.ToInt32(dgSubject.Rows[j].Cells["Fees"].FormattedValue);
										for(int k=0;k<gdvCourse.Rows.Count;k++)
										{
											if(Convert.ToBoolean(gdvCourse.Rows[k].Cells["IsCourseLevel"].FormattedValue) & Convert.ToBoolean(gdvCourse.Rows[k].Cells[0].FormattedValue) & Convert.ToInt32(dgSubject.Rows[j].Cells["Course"].FormattedValue)==Convert.ToInt32(gdvCourse.Rows[k].Cells[1].FormattedValue))
											{
												fees1=0;
											}
										}
										tax1=Convert.ToInt32((fees1 * this.taxrate) / 100);
										lblFees.Text=Convert.ToString(Convert.ToInt32(lblFees.Text)+fees1);
										txtTaxAmount.Text=Convert.ToString(Convert.ToSingle(txtTaxAmount.Text.Trim())+tax1);
										txtTotalAmount.Text=Convert.ToString(Convert.ToSingle(lblFees.Text.Trim())+Convert.ToSingle(txtTaxAmount.Text.Trim()));
										// The fields are read back from the boxes so they match
										// what is shown.
										fees=Convert.ToInt32(lblFees.Text.Trim());
										tax=Convert.ToInt32(txtTaxAmount.Text.Trim());
										totalamt=Convert.ToInt32(txtTotalAmount.Text.Trim());
									}
									else if(Convert.ToInt32(dgSubject.Rows[j].Cells["MonthlyFees"].FormattedValue)>0)
									{
										dgSubject.Rows[j].Cells[0].Value=1;
										fees1=Convert.ToInt32(dgSubject.Rows[j].Cells["MonthlyFees"].FormattedValue);
										for(int k=0;k<gdvCourse.Rows.Count;k++)
										{
											if(Convert.ToBoolean(gdvCourse.Rows[k].Cells["IsCourseLevel"].FormattedValue) & Convert.ToBoolean(gdvCourse.Rows[k].Cells[0].FormattedValue) & Convert.ToInt32(dgSubject.Rows[j].Cells["Course"].FormattedValue)==Convert.ToInt32(gdvCourse.Rows[k].Cells[1].FormattedValue))
											{
												fees1=0;
											}
										}
										tax1=Convert.ToInt32((fees1 * this.taxrate) / 100);
										txtMonthlyFees.Text=Convert.ToString(Convert.ToInt32(txtMonthlyFees.Text)+fees1);
										txtMonthlyTaxAmt.Text=Convert.ToString(Convert.ToSingle(txtMonthlyTaxAmt.Text.Trim())+tax1);
										txtTotalMonthlyAmt.Text=Convert.ToString(Convert.ToSingle(txtMonthlyFees.Text.Trim())+Convert.ToSingle(txtMonthlyTaxAmt.Text.Trim()));
									}
								}
							}

					}
				}
				#endregion
			}
			// These snapshots are the base that dgCourse_CellClick adds subject fees to or takes
			// them from.
			tempFullCourseFees = Convert.ToInt32(lblFees.Text);
			tempMonthlyFees = Convert.ToInt32(txtMonthlyFees.Text);
		}
			
		
		/// <summary>
		/// Needs the add permission and a non-blank status that no FollowupStatus row already has.
		/// Quotes are doubled before both the lookup and the insert, and Productive is stored as 1
		/// or 0 from rdbProductive.
		/// </summary>
		void btnSaveStatus_Click(object sender, EventArgs e)
		{
			if(VELLENO.Class.getSettings.bIsAdd_UP==false)
			{
				getSettings.Message_UserPermission("Add");
				return;
			}
			int flag = 0;
			string status = txtStatus.Text.Trim();
			status=status.Replace("'","''");
			object[] objOut ={"Status",status,"Status" };
			System.Data.DataSet dsGetStatus = new System.Data.DataSet();
			if(txtStatus.Text.Trim()!="")
			{
				dsGetStatus=GetData.GetDataAsOut2("FollowupStatus",objOut,2);
				if(dsGetStatus.Tables[0].Rows.Count<=0)
				{
					object[] objfields = {"Status","Productive"};
					object[] objdata = {status,(rdbProductive.Checked)?1:0};
					flag = dbsync.SaveData("FollowupStatus",objfields,objdata,1);
					if(flag==1)
					{
						getSettings.Message_Success_Info("Followup status information saved successfully.");
						txtStatus.Text="";
						rdbProductive.Checked=true;
						grbAddStatus.Visible=false;
						// The status combo is reloaded so the new status can be picked at once.
						GetData.Fillcombo(cmbStatus, "FollowupStatus", "Status","ID", false, "");
					}
				}
				else
				{
					getSettings.Message_Warning("This status already exists.");
					txtStatus.Focus();
				}
			}
			else
			{
				getSettings.Message_Warning("Please enter status.");
				txtStatus.Focus();
			}
		}
		
		void lnkNew_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			grbAddStatus.Visible=true;
		}
		
		/// <summary>
		/// Binds the call date, remarks and caller name for student sid; the inner join leaves out
		/// calls whose CalledBy has no Users row.
		/// </summary>
		private void lastCallRemarks(int sid)
		{
			System.Data.DataSet ds=new System.Data.DataSet();
			ds=GetData.getInfo("select CallDate,Remarks,UserName from FollowupDetails inner join Users on FollowupDetails.CalledBy = Users.UserID where StudID="+sid,"FollowupDetails");
			grdLastCallRemarks.DataSource=ds.Tables[0];
		}

		/// <summary>
		/// Acts only when the follow-up tab is selected. It reloads the status and course combos,
		/// applies the configured date format to the three pickers and resets the filters.
		/// </summary>
		public void tabControl1_SelectedIndexChanged(object sender, EventArgs e)
		{
			if(tabControl1.SelectedTab.Name.ToString()=="tabFollowup")
			{
				getSettings.AvoidOverWriteOnGrid(gdview);
				getSettings.AvoidOverWriteOnGrid(grdLastCallRemarks);
				GetData.Fillcombo(cmbStatus, "FollowupStatus", "Status","ID", true, "Status");
				GetData.Fillcombo(cmbcourse, "Course", "Name","CourseID", true, "Name");
				dtCallBack.Format= DateTimePickerFormat.Custom;
				dtCallBack.CustomFormat= getSettings.s_sDateFormat;
				dtEnquiryFrom.Format= DateTimePickerFormat.Custom;
				dtEnquiryFrom.CustomFormat= getSettings.s_sDateFormat;
				dtEnquiryTo.Format= DateTimePickerFormat.Custom;
				dtEnquiryTo.CustomFormat= getSettings.s_sDateFormat;
				rdbAll.Checked = true;
				txtSearchFname.Text = "";
				txtSearchLname.Text = "";
				// The grids are cleared only when sPopStudIds holds no ids, so a list that was
				// handed in stays shown.
				if(sPopStudIds=="" || sPopStudIds==null)
					{gdview.DataSource=null;grdLastCallRemarks.DataSource=null;}
				chkInterested.Checked=false;
				chkDatewise.Checked=false;
				lblCount.Text="";
				
			}
		}

		/// <summary>
		/// The checks run in this order: add permission, a student chosen in gdview
		/// (selectedStudentID), a status other than index 0, a confirmation if the student is
		/// registered and rdbRegisteredCourse is checked, non-blank remarks, and a call-back date
		/// not before today.
		/// </summary>
		void btnSaveCall_Click(object sender, EventArgs e)
		{
			if(VELLENO.Class.getSettings.bIsAdd_UP==false)
			{
				getSettings.Message_UserPermission("Add");
				return;
			}
			if(selectedStudentID>0)
			{
				if(cmbStatus.SelectedIndex>0)
				{
					string reg = GetData.getInfo("SELECT Reg FROM StudentReg WHERE StudId=" +selectedStudentID);
					if(reg=="1" & rdbRegisteredCourse.Checked)
					{
						DialogResult result=getSettings.Message_WarningConfirmation("Student Is Already Registered.\n You Still want to continue..");
						if(result==DialogResult.No)
							return;
					}
					if(txtRemarks.Text.Trim()!="")
					{
						object[] objfields = {"StudID","CallDate","Remarks","CalledBy","Status","Interested","CallBackDateTime","Remind"};
						// CallDate is now and Remind starts at -1; the remarks in slot 2 and the
						// call-back date in slot 6 are filled in below.
						object[] objdata = {selectedStudentID,System.DateTime.Now,"",getSettings.currentuserID,cmbStatus.SelectedValue,(chkInterested.Checked)?1:0,"",-1};
						int flag=0;
						string Remarks = txtRemarks.Text.Trim();
						Remarks=Remarks.Replace("'","''");
						objdata[2]=Remarks;
						if(dtCallBack.Value.Date<System.DateTime.Now.Date)
						{
							getSettings.Message_Warning("Call back date cannot be prior to current date.");
							// A past call-back date is replaced by today and the call is not
							// saved; the user must press save again.
							dtCallBack.Value=System.DateTime.Now;
						}
						else
						{
							objdata[6]=dtCallBack.Value.Date;
							// Clears Interested and Remind on every earlier call for the student
							// before the insert. This happens even when SaveData then does not
							// return 1.
							dbsync.Myquery("update FollowupDetails set Interested = 0,Remind=0 where StudID="+selectedStudentID);
							if(cmbStatus.Text=="Call Back")
							{
								flag = dbsync.SaveData("FollowupDetails",objfields,objdata,7);
							}
							else
							{
								flag = dbsync.SaveData("FollowupDetails",objfields,objdata,5);
							}
							if(flag==1)
							{
								getSettings.Message_Success_Info("Call details saved successfully.");
								txtRemarks.Text=string.Empty;
								cmbStatus.SelectedIndex=0;
								chkInterested.Checked=false;
								// After a successful save the history grid is reloaded for the
								// same student.
								fillCallHistory();
								cmbStatus.Focus();
							}
						}
					}
					else
					{
						getSettings.Message_Warning("Please enter remarks.");
						txtRemarks.Focus();
					}
				}
				else
				{
					getSettings.Message_Warning("Please select status.");
					cmbStatus.Focus();
				}
			}
			else
			{
				getSettings.Message_Warning("Please select student to add followup.");
				gdview.Focus();
			}
		}
		
		void cmbcourse_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Index 0 leaves cmbsubject as it was. Otherwise the subject list is rebuilt with a
			// "Select" entry of id 0 at the top, followed by the subjects of the chosen course.
			if(cmbcourse.SelectedIndex>0)
			{
				System.Data.DataSet ds=new System.Data.DataSet();
				ds=GetData.getInfo("select CourseID, Name from SubjectCourse where Course="+cmbcourse.SelectedValue+"","SubjectCourse");
				
				System.Data.DataTable dtSubject = new System.Data.DataTable("SubjectCourse");
				System.Data.DataSet dsdata = new System.Data.DataSet();
				
				dtSubject.Columns.Add("CourseID");
				dtSubject.Columns.Add("Name");
				System.Data.DataRowCollection collection_temp = dtSubject.Rows;
				collection_temp.Add(0,"Select");
				dsdata.Tables.Add(dtSubject);
				
				for(int i=0;i<=ds.Tables[0].Rows.Count-1;i++)
				{
					System.Data.DataRowCollection collection = dsdata.Tables[0].Rows;
					collection.Add(ds.Tables[0].Rows[i][0],ds.Tables[0].Rows[i][1]);
				}
				cmbsubject.ValueMember="CourseID";
				cmbsubject.DisplayMember="Name";
				cmbsubject.DataSource=dsdata.Tables[0];
				
			}
		}
		
		void btnshow_Click(object sender, EventArgs e)
		{
			
		}
		
		void gdview_CellClick(object sender, DataGridViewCellEventArgs e)
		{
			// Header clicks are ignored. Cell 0 holds the student id and cell 1 the name, and the
			// id becomes selectedStudentID for btnSaveCall_Click.
			if(e.RowIndex >=0)
			{
				lblStudent.Text=gdview.Rows[e.RowIndex].Cells[1].Value.ToString();
				selectedStudentID=Convert.ToInt32(gdview.Rows[e.RowIndex].Cells[0].Value);
				this.fillCallHistory();
				
			}
		}
	}
}
