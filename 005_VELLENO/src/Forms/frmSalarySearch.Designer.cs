namespace VELLENO.Forms
{
partial class frmSalarySearch
{
	private System.ComponentModel.IContainer components = null;

	protected override void Dispose(bool disposing)
	{
		if (disposing && (components != null))
		{
			components.Dispose();
		}
		base.Dispose(disposing);
	}

	private void InitializeComponent()
	{
		this.components = new System.ComponentModel.Container();
		this.groupBox1 = new System.Windows.Forms.GroupBox();
		this.grbTrainerSearch = new System.Windows.Forms.GroupBox();
		this.dtToDate = new System.Windows.Forms.DateTimePicker();
		this.lblToDate = new System.Windows.Forms.Label();
		this.dtFromDate = new System.Windows.Forms.DateTimePicker();
		this.lblFromDate = new System.Windows.Forms.Label();
		this.lblTLName = new System.Windows.Forms.Label();
		this.lblTFName = new System.Windows.Forms.Label();
		this.lblTrainerSalSearch = new System.Windows.Forms.Label();
		this.dgvTrainerList = new VELLENO.UserComponents.ClsGridControl(this.components);
		this.btnClose = new VELLENO.UserComponents.ComButton(this.components);
		this.btnClear = new VELLENO.UserComponents.ComButton(this.components);
		this.btnGo = new VELLENO.UserComponents.ComButton(this.components);
		this.txtTLName = new VELLENO.UserComponents.clsChar(this.components);
		this.txtTFName = new VELLENO.UserComponents.clsChar(this.components);
		this.groupBox1.SuspendLayout();
		this.grbTrainerSearch.SuspendLayout();
		((System.ComponentModel.ISupportInitialize)(this.dgvTrainerList)).BeginInit();
		this.SuspendLayout();
		// 
		// groupBox1
		// 
		this.groupBox1.Controls.Add(this.dgvTrainerList);
		this.groupBox1.Location = new System.Drawing.Point(11, 212);
		this.groupBox1.Name = "groupBox1";
		this.groupBox1.Size = new System.Drawing.Size(464, 215);
		this.groupBox1.TabIndex = 7;
		this.groupBox1.TabStop = false;
		this.groupBox1.Text = "Staff list";
		// 
		// grbTrainerSearch
		// 
		this.grbTrainerSearch.Controls.Add(this.dtToDate);
		this.grbTrainerSearch.Controls.Add(this.lblToDate);
		this.grbTrainerSearch.Controls.Add(this.dtFromDate);
		this.grbTrainerSearch.Controls.Add(this.lblFromDate);
		this.grbTrainerSearch.Controls.Add(this.btnClose);
		this.grbTrainerSearch.Controls.Add(this.btnClear);
		this.grbTrainerSearch.Controls.Add(this.btnGo);
		this.grbTrainerSearch.Controls.Add(this.txtTLName);
		this.grbTrainerSearch.Controls.Add(this.txtTFName);
		this.grbTrainerSearch.Controls.Add(this.lblTLName);
		this.grbTrainerSearch.Controls.Add(this.lblTFName);
		this.grbTrainerSearch.Location = new System.Drawing.Point(11, 50);
		this.grbTrainerSearch.Name = "grbTrainerSearch";
		this.grbTrainerSearch.Size = new System.Drawing.Size(464, 159);
		this.grbTrainerSearch.TabIndex = 6;
		this.grbTrainerSearch.TabStop = false;
		this.grbTrainerSearch.Text = "Search";
		// 
		// dtToDate
		// 
		this.dtToDate.Location = new System.Drawing.Point(271, 86);
		this.dtToDate.Name = "dtToDate";
		this.dtToDate.Size = new System.Drawing.Size(101, 20);
		this.dtToDate.TabIndex = 75;
		// 
		// lblToDate
		// 
		this.lblToDate.Location = new System.Drawing.Point(206, 90);
		this.lblToDate.Name = "lblToDate";
		this.lblToDate.Size = new System.Drawing.Size(52, 13);
		this.lblToDate.TabIndex = 74;
		this.lblToDate.Text = "To Date :";
		// 
		// dtFromDate
		// 
		this.dtFromDate.Location = new System.Drawing.Point(94, 86);
		this.dtFromDate.Name = "dtFromDate";
		this.dtFromDate.Size = new System.Drawing.Size(100, 20);
		this.dtFromDate.TabIndex = 73;
		// 
		// lblFromDate
		// 
		this.lblFromDate.Location = new System.Drawing.Point(7, 90);
		this.lblFromDate.Name = "lblFromDate";
		this.lblFromDate.Size = new System.Drawing.Size(62, 13);
		this.lblFromDate.TabIndex = 72;
		this.lblFromDate.Text = "From Date :";
		// 
		// lblTLName
		// 
		this.lblTLName.Location = new System.Drawing.Point(7, 60);
		this.lblTLName.Name = "lblTLName";
		this.lblTLName.Size = new System.Drawing.Size(64, 13);
		this.lblTLName.TabIndex = 1;
		this.lblTLName.Text = "Last Name :";
		// 
		// lblTFName
		// 
		this.lblTFName.Location = new System.Drawing.Point(7, 31);
		this.lblTFName.Name = "lblTFName";
		this.lblTFName.Size = new System.Drawing.Size(63, 13);
		this.lblTFName.TabIndex = 0;
		this.lblTFName.Text = "First Name :";
		// 
		// lblTrainerSalSearch
		// 
		this.lblTrainerSalSearch.AutoSize = true;
		this.lblTrainerSalSearch.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, ((System.Drawing.FontStyle)((System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline))), System.Drawing.GraphicsUnit.Point, ((byte)(0)));
		this.lblTrainerSalSearch.Location = new System.Drawing.Point(162, 18);
		this.lblTrainerSalSearch.Name = "lblTrainerSalSearch";
		this.lblTrainerSalSearch.Size = new System.Drawing.Size(166, 20);
		this.lblTrainerSalSearch.TabIndex = 5;
		this.lblTrainerSalSearch.Text = "Staff Salary Search";
		// 
		// dgvTrainerList
		// 
		this.dgvTrainerList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells;
		this.dgvTrainerList.BackgroundColor = System.Drawing.Color.White;
		this.dgvTrainerList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
		this.dgvTrainerList.Location = new System.Drawing.Point(6, 18);
		this.dgvTrainerList.Location1 = new System.Drawing.Point(0, 0);
		this.dgvTrainerList.Name = "dgvTrainerList";
		this.dgvTrainerList.Size = new System.Drawing.Size(452, 170);
		this.dgvTrainerList.Size1 = new System.Drawing.Size(0, 0);
		this.dgvTrainerList.TabIndex = 0;
		this.dgvTrainerList.TabIndex1 = 0;
		this.dgvTrainerList.CellDoubleClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvTrainerList_CellDoubleClick);
		// 
		// btnClose
		// 
		this.btnClose.BackColor = System.Drawing.Color.Transparent;
		this.btnClose.Location = new System.Drawing.Point(256, 126);
		this.btnClose.Name = "btnClose";
		this.btnClose.Size = new System.Drawing.Size(52, 19);
		this.btnClose.TabIndex = 6;
		this.btnClose.Text = "Close";
		this.btnClose.UseVisualStyleBackColor = false;
		this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
		// 
		// btnClear
		// 
		this.btnClear.BackColor = System.Drawing.Color.Transparent;
		this.btnClear.Location = new System.Drawing.Point(189, 126);
		this.btnClear.Name = "btnClear";
		this.btnClear.Size = new System.Drawing.Size(52, 19);
		this.btnClear.TabIndex = 5;
		this.btnClear.Text = "Clear";
		this.btnClear.UseVisualStyleBackColor = false;
		this.btnClear.Click += new System.EventHandler(this.btnClear_Click);
		// 
		// btnGo
		// 
		this.btnGo.BackColor = System.Drawing.Color.Transparent;
		this.btnGo.Location = new System.Drawing.Point(121, 126);
		this.btnGo.Name = "btnGo";
		this.btnGo.Size = new System.Drawing.Size(52, 19);
		this.btnGo.TabIndex = 4;
		this.btnGo.Text = "Go";
		this.btnGo.UseVisualStyleBackColor = false;
		this.btnGo.Click += new System.EventHandler(this.btnGo_Click);
		// 
		// txtTLName
		// 
		this.txtTLName.Location = new System.Drawing.Point(94, 57);
		this.txtTLName.MaxLength = 25;
		this.txtTLName.Name = "txtTLName";
		this.txtTLName.Size = new System.Drawing.Size(247, 20);
		this.txtTLName.TabIndex = 1;
		// 
		// txtTFName
		// 
		this.txtTFName.Location = new System.Drawing.Point(94, 28);
		this.txtTFName.MaxLength = 25;
		this.txtTFName.Name = "txtTFName";
		this.txtTFName.Size = new System.Drawing.Size(247, 20);
		this.txtTFName.TabIndex = 0;
		// 
		// frmSalarySearch
		// 
		this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
		this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
		this.BackColor = System.Drawing.Color.FloralWhite;
		this.ClientSize = new System.Drawing.Size(630, 540);
		this.Controls.Add(this.groupBox1);
		this.Controls.Add(this.grbTrainerSearch);
		this.Controls.Add(this.lblTrainerSalSearch);
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
		this.Name = "frmSalarySearch";
		this.Text = "Salary Search";
		this.Load += new System.EventHandler(this.frmSalarySearch_Load);
		this.Resize += new System.EventHandler(this.frmSalarySearch_Resize);
		this.groupBox1.ResumeLayout(false);
		this.grbTrainerSearch.ResumeLayout(false);
		this.grbTrainerSearch.PerformLayout();
		((System.ComponentModel.ISupportInitialize)(this.dgvTrainerList)).EndInit();
		this.ResumeLayout(false);
		this.PerformLayout();
	}

	private System.Windows.Forms.GroupBox groupBox1;
	private VELLENO.UserComponents.ClsGridControl dgvTrainerList;
	private System.Windows.Forms.GroupBox grbTrainerSearch;
	private VELLENO.UserComponents.ComButton btnClose;
	private VELLENO.UserComponents.ComButton btnClear;
	public VELLENO.UserComponents.ComButton btnGo;
	private VELLENO.UserComponents.clsChar txtTLName;
	private VELLENO.UserComponents.clsChar txtTFName;
	private System.Windows.Forms.Label lblTLName;
	private System.Windows.Forms.Label lblTFName;
	private System.Windows.Forms.Label lblTrainerSalSearch;
	private System.Windows.Forms.Label lblFromDate;
	private System.Windows.Forms.DateTimePicker dtFromDate;
	private System.Windows.Forms.Label lblToDate;
	private System.Windows.Forms.DateTimePicker dtToDate;
}
}
