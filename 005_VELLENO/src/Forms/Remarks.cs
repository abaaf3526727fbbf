/*
 * Edits the remark of one payment record. On load it reads the Remark of the PaymentDetails row
 * whose PayID matches payid into the text box, and Save writes the trimmed text back to that row.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using VELLENO.Class;
using System.Data;
namespace VELLENO.Forms
{
	/// <summary>
	/// Summary description for Remarks.
	/// </summary>
	public class Remarks : System.Windows.Forms.Form
	{
		/// <summary>
		/// Must be set by the caller before the form loads, because both the load query and the
		/// save query filter on it.
		/// </summary>
		public int payid;
		
		private VELLENO.UserComponents.clsAlphaNumTbx txtRemarks;
		private System.Windows.Forms.Label lblRemarks;
		private VELLENO.UserComponents.ComButton btnSave;
		private System.Windows.Forms.Panel panel1;
		private VELLENO.UserComponents.ComButton btnClose;
		private DataSync dbsync=new DataSync();
		clsGetData GetData = new clsGetData();
		private Validation val=new Validation();
		string sremarks="";
		
		DataSet ds=new DataSet();
		/// <summary>
		/// Required designer variable.
		/// </summary>
		
		private System.ComponentModel.IContainer components = null;

		public Remarks()
		{
			InitializeComponent();
		}


		private void Remarks_Load(object sender, System.EventArgs e)
		{
			DataSet ds1=new DataSet();
			ds1=GetData.getInfo("select Remark from PaymentDetails where PayID="+payid, "remarks");
			// The first row and column are read directly, so a row with this PayID is expected to
			// exist.
			txtRemarks.Text=ds1.Tables[0].Rows[0][0].ToString();
		}


		private void btnSave_Click(object sender, System.EventArgs e)
		{
			int intrt=0;
			string sremarks=txtRemarks.Text.Trim();
			// Each single quote is doubled so the text stays inside the quoted SQL literal; for
			// example, it's becomes it''s.
			sremarks=sremarks.Replace("'","''");
			intrt=dbsync.Myquery("update PaymentDetails set Remark = '" + sremarks  + "' where PayID=" + payid);
			// Only a return value of exactly 1 is reported as saved.
			if(intrt==1)
			{
				getSettings.Message_Success_Info("Remarks saved successfully.");
				this.Close();
			}
			else
			{
				getSettings.Message_Error("Could not save, please try again.");
			}
		}

		private void btnClose_Click_1(object sender, System.EventArgs e)
		{
			this.Close();
		}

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
			this.lblRemarks = new System.Windows.Forms.Label();
			this.panel1 = new System.Windows.Forms.Panel();
			this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
			this.txtRemarks = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
			this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
			this.panel1.SuspendLayout();
			this.SuspendLayout();
			// 
			// lblRemarks
			// 
			this.lblRemarks.AutoSize = true;
			this.lblRemarks.Location = new System.Drawing.Point(13, 14);
			this.lblRemarks.Name = "lblRemarks";
			this.lblRemarks.Size = new System.Drawing.Size(49, 13);
			this.lblRemarks.TabIndex = 1;
			this.lblRemarks.Text = "Remarks";
			// 
			// panel1
			// 
			this.panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.panel1.Controls.Add(this.btnClose);
			this.panel1.Controls.Add(this.txtRemarks);
			this.panel1.Controls.Add(this.btnSave);
			this.panel1.Controls.Add(this.lblRemarks);
			this.panel1.Location = new System.Drawing.Point(2, 3);
			this.panel1.Name = "panel1";
			this.panel1.Size = new System.Drawing.Size(332, 216);
			this.panel1.TabIndex = 4;
			// 
			// btnClose
			// 
			this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.btnClose.Location = new System.Drawing.Point(162, 177);
			this.btnClose.Name = "btnClose";
			this.btnClose.Size = new System.Drawing.Size(75, 23);
			this.btnClose.TabIndex = 4;
			this.btnClose.Text = "Close";
			this.btnClose.UseVisualStyleBackColor = true;
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click_1);
			// 
			// txtRemarks
			// 
			this.txtRemarks.Location = new System.Drawing.Point(10, 32);
			this.txtRemarks.Multiline = true;
			this.txtRemarks.Name = "txtRemarks";
			this.txtRemarks.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.txtRemarks.Size = new System.Drawing.Size(310, 130);
			this.txtRemarks.TabIndex = 0;
			// 
			// btnSave
			// 
			this.btnSave.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.btnSave.Location = new System.Drawing.Point(81, 177);
			this.btnSave.Name = "btnSave";
			this.btnSave.Size = new System.Drawing.Size(75, 23);
			this.btnSave.TabIndex = 3;
			this.btnSave.Text = "Save";
			this.btnSave.UseVisualStyleBackColor = true;
			this.btnSave.Click += new System.EventHandler(this.btnSave_Click);
			// 
			// Remarks
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(337, 223);
			this.Controls.Add(this.panel1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
			this.Name = "Remarks";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Remarks";
			this.Load += new System.EventHandler(this.Remarks_Load);
			this.panel1.ResumeLayout(false);
			this.panel1.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
