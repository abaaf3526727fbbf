namespace VELLENO.Forms
{
    partial class frmNewCourse
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panel1 = new System.Windows.Forms.Panel();
            this.comButton1 = new VELLENO.UserComponents.ComButton(this.components);
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.label16 = new System.Windows.Forms.Label();
            this.grdSubjectList = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.clsGridControl1 = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.GBNewCourse = new System.Windows.Forms.GroupBox();
            this.chkCourseLevelFees = new System.Windows.Forms.CheckBox();
            this.pnlCourse = new System.Windows.Forms.Panel();
            this.txtMonthlyFeesCourse = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.rdbMonthlyFeesCourse = new System.Windows.Forms.RadioButton();
            this.rdbTotalFeesCourse = new System.Windows.Forms.RadioButton();
            this.txtTotalFeesCourse = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label8 = new System.Windows.Forms.Label();
            this.cboCourseDuration = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.txtCourseDuration = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label7 = new System.Windows.Forms.Label();
            this.btnDeleteCourse = new VELLENO.UserComponents.ComButton(this.components);
            this.btnClear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnSave = new VELLENO.UserComponents.ComButton(this.components);
            this.txtDuration = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.txtFees = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.txtCourseName = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lblMark = new System.Windows.Forms.Label();
            this.btnDelete = new VELLENO.UserComponents.ComButton(this.components);
            this.dgvCourseList = new VELLENO.UserComponents.ClsGridControl(this.components);
            this.lblDuration = new System.Windows.Forms.Label();
            this.lblCourseFees = new System.Windows.Forms.Label();
            this.lblCourseName = new System.Windows.Forms.Label();
            this.lblTotalCountC = new System.Windows.Forms.Label();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.pnlSubject = new System.Windows.Forms.Panel();
            this.txtMonthlyFees = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label6 = new System.Windows.Forms.Label();
            this.rdbMonthlyFees = new System.Windows.Forms.RadioButton();
            this.rdbTotalFees = new System.Windows.Forms.RadioButton();
            this.txtsubjectfees = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.ddlDuration = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.txtsubjectduration = new VELLENO.UserComponents.ClsNumbers(this.components);
            this.label10 = new System.Windows.Forms.Label();
            this.lblInstruction = new System.Windows.Forms.Label();
            this.btnDeleteSubject = new VELLENO.UserComponents.ComButton(this.components);
            this.cmbCourse = new VELLENO.UserComponents.ClsComboBox(this.components);
            this.label15 = new System.Windows.Forms.Label();
            this.label14 = new System.Windows.Forms.Label();
            this.btnsubjectclear = new VELLENO.UserComponents.ComButton(this.components);
            this.btnsaveSubject = new VELLENO.UserComponents.ComButton(this.components);
            this.txtsubjectname = new VELLENO.UserComponents.clsAlphaNumTbx(this.components);
            this.label9 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.lblTotalCountS = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.panel1.SuspendLayout();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.GBNewCourse.SuspendLayout();
            this.pnlCourse.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.groupBox1.SuspendLayout();
            this.pnlSubject.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdSubjectList)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.clsGridControl1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCourseList)).BeginInit();
            this.SuspendLayout();
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.comButton1);
            this.panel1.Controls.Add(this.tabControl1);
            this.panel1.Controls.Add(this.label2);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(630, 540);
            this.panel1.TabIndex = 5;
            this.panel1.Paint += new System.Windows.Forms.PaintEventHandler(this.panel1_Paint);
            // 
            // comButton1
            // 
            this.comButton1.Location = new System.Drawing.Point(234, 457);
            this.comButton1.Name = "comButton1";
            this.comButton1.Size = new System.Drawing.Size(75, 23);
            this.comButton1.TabIndex = 0;
            this.comButton1.Text = "Close";
            this.comButton1.UseVisualStyleBackColor = true;
            this.comButton1.Click += new System.EventHandler(this.comButton1_Click_1);
            // 
            // tabControl1
            // 
            this.tabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons;
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.tabControl1.ItemSize = new System.Drawing.Size(70, 21);
            this.tabControl1.Location = new System.Drawing.Point(24, 38);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(563, 413);
            this.tabControl1.TabIndex = 10;
            this.tabControl1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.tabControl1_KeyPress);
            this.tabControl1.SelectedIndexChanged += new System.EventHandler(this.tabControl1_SelectedIndexChanged);
            this.tabControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.tabControl1_KeyDown);
            // 
            // tabPage1
            // 
            this.tabPage1.BackColor = System.Drawing.Color.White;
            this.tabPage1.Controls.Add(this.label16);
            this.tabPage1.Controls.Add(this.grdSubjectList);
            this.tabPage1.Controls.Add(this.clsGridControl1);
            this.tabPage1.Controls.Add(this.GBNewCourse);
            this.tabPage1.Controls.Add(this.lblTotalCountC);
            this.tabPage1.Location = new System.Drawing.Point(4, 25);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(555, 384);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Course";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // label16
            // 
            this.label16.Location = new System.Drawing.Point(463, 204);
            this.label16.Name = "label16";
            this.label16.Size = new System.Drawing.Size(48, 13);
            this.label16.TabIndex = 12;
            this.label16.Text = "Subjects";
            // 
            // grdSubjectList
            // 
            this.grdSubjectList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.grdSubjectList.Location = new System.Drawing.Point(466, 220);
            this.grdSubjectList.Location1 = new System.Drawing.Point(0, 0);
            this.grdSubjectList.Name = "grdSubjectList";
            this.grdSubjectList.Size = new System.Drawing.Size(86, 156);
            this.grdSubjectList.Size1 = new System.Drawing.Size(0, 0);
            this.grdSubjectList.TabIndex = 11;
            this.grdSubjectList.TabIndex1 = 0;
            // 
            // clsGridControl1
            // 
            this.clsGridControl1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.clsGridControl1.Location = new System.Drawing.Point(12, 220);
            this.clsGridControl1.Location1 = new System.Drawing.Point(0, 0);
            this.clsGridControl1.Name = "clsGridControl1";
            this.clsGridControl1.Size = new System.Drawing.Size(452, 156);
            this.clsGridControl1.Size1 = new System.Drawing.Size(0, 0);
            this.clsGridControl1.TabIndex = 10;
            this.clsGridControl1.TabIndex1 = 0;
            this.clsGridControl1.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.clsGridControl1_CellClick);
            this.clsGridControl1.KeyDown += new System.Windows.Forms.KeyEventHandler(this.clsGridControl1_KeyDown);
            this.clsGridControl1.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.clsGridControl1_KeyPress);
            // 
            // GBNewCourse
            // 
            this.GBNewCourse.Controls.Add(this.chkCourseLevelFees);
            this.GBNewCourse.Controls.Add(this.pnlCourse);
            this.GBNewCourse.Controls.Add(this.btnDeleteCourse);
            this.GBNewCourse.Controls.Add(this.btnClear);
            this.GBNewCourse.Controls.Add(this.btnSave);
            this.GBNewCourse.Controls.Add(this.txtDuration);
            this.GBNewCourse.Controls.Add(this.txtFees);
            this.GBNewCourse.Controls.Add(this.txtCourseName);
            this.GBNewCourse.Controls.Add(this.label5);
            this.GBNewCourse.Controls.Add(this.label4);
            this.GBNewCourse.Controls.Add(this.lblMark);
            this.GBNewCourse.Controls.Add(this.btnDelete);
            this.GBNewCourse.Controls.Add(this.lblDuration);
            this.GBNewCourse.Controls.Add(this.lblCourseFees);
            this.GBNewCourse.Controls.Add(this.lblCourseName);
            this.GBNewCourse.Location = new System.Drawing.Point(6, 6);
            this.GBNewCourse.Name = "GBNewCourse";
            this.GBNewCourse.Size = new System.Drawing.Size(429, 195);
            this.GBNewCourse.TabIndex = 5;
            this.GBNewCourse.TabStop = false;
            this.GBNewCourse.Text = "Course Details";
            // 
            // chkCourseLevelFees
            // 
            this.chkCourseLevelFees.AutoSize = true;
            this.chkCourseLevelFees.Location = new System.Drawing.Point(26, 48);
            this.chkCourseLevelFees.Name = "chkCourseLevelFees";
            this.chkCourseLevelFees.Size = new System.Drawing.Size(114, 17);
            this.chkCourseLevelFees.TabIndex = 100;
            this.chkCourseLevelFees.Text = "Course Level Fees";
            this.chkCourseLevelFees.UseVisualStyleBackColor = true;
            this.chkCourseLevelFees.CheckedChanged += new System.EventHandler(this.chkCourseLevelFees_CheckedChanged);
            // 
            // pnlCourse
            // 
            this.pnlCourse.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlCourse.Controls.Add(this.txtMonthlyFeesCourse);
            this.pnlCourse.Controls.Add(this.rdbMonthlyFeesCourse);
            this.pnlCourse.Controls.Add(this.rdbTotalFeesCourse);
            this.pnlCourse.Controls.Add(this.txtTotalFeesCourse);
            this.pnlCourse.Controls.Add(this.label8);
            this.pnlCourse.Controls.Add(this.cboCourseDuration);
            this.pnlCourse.Controls.Add(this.txtCourseDuration);
            this.pnlCourse.Controls.Add(this.label7);
            this.pnlCourse.Location = new System.Drawing.Point(26, 71);
            this.pnlCourse.Name = "pnlCourse";
            this.pnlCourse.Size = new System.Drawing.Size(376, 87);
            this.pnlCourse.TabIndex = 99;
            this.pnlCourse.Visible = false;
            // 
            // txtMonthlyFeesCourse
            // 
            this.txtMonthlyFeesCourse.Enabled = false;
            this.txtMonthlyFeesCourse.Location = new System.Drawing.Point(108, 56);
            this.txtMonthlyFeesCourse.Name = "txtMonthlyFeesCourse";
            this.txtMonthlyFeesCourse.Size = new System.Drawing.Size(100, 20);
            this.txtMonthlyFeesCourse.TabIndex = 115;
            // 
            // rdbMonthlyFeesCourse
            // 
            this.rdbMonthlyFeesCourse.AutoSize = true;
            this.rdbMonthlyFeesCourse.Location = new System.Drawing.Point(10, 57);
            this.rdbMonthlyFeesCourse.Name = "rdbMonthlyFeesCourse";
            this.rdbMonthlyFeesCourse.Size = new System.Drawing.Size(94, 17);
            this.rdbMonthlyFeesCourse.TabIndex = 114;
            this.rdbMonthlyFeesCourse.Text = "Monthly Fees :";
            this.rdbMonthlyFeesCourse.UseVisualStyleBackColor = true;
            this.rdbMonthlyFeesCourse.CheckedChanged += new System.EventHandler(this.rdbMonthlyFeesCourse_CheckedChanged);
            // 
            // rdbTotalFeesCourse
            // 
            this.rdbTotalFeesCourse.AutoSize = true;
            this.rdbTotalFeesCourse.Checked = true;
            this.rdbTotalFeesCourse.Location = new System.Drawing.Point(10, 31);
            this.rdbTotalFeesCourse.Name = "rdbTotalFeesCourse";
            this.rdbTotalFeesCourse.Size = new System.Drawing.Size(81, 17);
            this.rdbTotalFeesCourse.TabIndex = 113;
            this.rdbTotalFeesCourse.TabStop = true;
            this.rdbTotalFeesCourse.Text = "Total Fees :";
            this.rdbTotalFeesCourse.UseVisualStyleBackColor = true;
            // 
            // txtTotalFeesCourse
            // 
            this.txtTotalFeesCourse.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtTotalFeesCourse.Location = new System.Drawing.Point(108, 28);
            this.txtTotalFeesCourse.MaxLength = 6;
            this.txtTotalFeesCourse.Name = "txtTotalFeesCourse";
            this.txtTotalFeesCourse.Size = new System.Drawing.Size(100, 22);
            this.txtTotalFeesCourse.TabIndex = 111;
            // 
            // label8
            // 
            this.label8.Location = new System.Drawing.Point(211, 8);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(161, 13);
            this.label8.TabIndex = 112;
            this.label8.Text = "(Example- 6 Months, 1 Year etc.)";
            // 
            // cboCourseDuration
            // 
            this.cboCourseDuration.FormattingEnabled = true;
            this.cboCourseDuration.Items.AddRange(new object[] {
            "Select",
            "Year(s)",
            "Month(s)",
            "Week(s)",
            "Day(s)"});
            this.cboCourseDuration.Location = new System.Drawing.Point(142, 4);
            this.cboCourseDuration.Name = "cboCourseDuration";
            this.cboCourseDuration.Size = new System.Drawing.Size(67, 21);
            this.cboCourseDuration.TabIndex = 110;
            // 
            // txtCourseDuration
            // 
            this.txtCourseDuration.Location = new System.Drawing.Point(108, 5);
            this.txtCourseDuration.MaxLength = 3;
            this.txtCourseDuration.Name = "txtCourseDuration";
            this.txtCourseDuration.Size = new System.Drawing.Size(34, 20);
            this.txtCourseDuration.TabIndex = 109;
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.Location = new System.Drawing.Point(7, 7);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(53, 13);
            this.label7.TabIndex = 108;
            this.label7.Text = "Duration :";
            // 
            // btnDeleteCourse
            // 
            this.btnDeleteCourse.BackColor = System.Drawing.Color.Transparent;
            this.btnDeleteCourse.Location = new System.Drawing.Point(248, 165);
            this.btnDeleteCourse.Name = "btnDeleteCourse";
            this.btnDeleteCourse.Size = new System.Drawing.Size(56, 21);
            this.btnDeleteCourse.TabIndex = 98;
            this.btnDeleteCourse.Text = "Delete";
            this.btnDeleteCourse.UseVisualStyleBackColor = false;
            this.btnDeleteCourse.Visible = false;
            this.btnDeleteCourse.Click += new System.EventHandler(this.btnDeleteCourse_Click);
            // 
            // btnClear
            // 
            this.btnClear.BackColor = System.Drawing.Color.Transparent;
            this.btnClear.Location = new System.Drawing.Point(186, 165);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new System.Drawing.Size(56, 21);
            this.btnClear.TabIndex = 97;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new System.EventHandler(this.btnClear_Click_1);
            // 
            // btnSave
            // 
            this.btnSave.BackColor = System.Drawing.Color.Transparent;
            this.btnSave.Location = new System.Drawing.Point(101, 165);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new System.Drawing.Size(79, 21);
            this.btnSave.TabIndex = 96;
            this.btnSave.Text = "Save (Ctrl+S)";
            this.btnSave.UseVisualStyleBackColor = false;
            this.btnSave.Click += new System.EventHandler(this.btnSave_Click_2);
            // 
            // txtDuration
            // 
            this.txtDuration.Location = new System.Drawing.Point(388, 216);
            this.txtDuration.MaxLength = 20;
            this.txtDuration.Name = "txtDuration";
            this.txtDuration.Size = new System.Drawing.Size(100, 20);
            this.txtDuration.TabIndex = 95;
            this.txtDuration.Visible = false;
            // 
            // txtFees
            // 
            this.txtFees.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtFees.Location = new System.Drawing.Point(388, 199);
            this.txtFees.MaxLength = 6;
            this.txtFees.Name = "txtFees";
            this.txtFees.Size = new System.Drawing.Size(100, 22);
            this.txtFees.TabIndex = 94;
            this.txtFees.Visible = false;
            // 
            // txtCourseName
            // 
            this.txtCourseName.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtCourseName.Location = new System.Drawing.Point(111, 20);
            this.txtCourseName.MaxLength = 30;
            this.txtCourseName.Name = "txtCourseName";
            this.txtCourseName.Size = new System.Drawing.Size(189, 22);
            this.txtCourseName.TabIndex = 93;
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label5.ForeColor = System.Drawing.Color.Red;
            this.label5.Location = new System.Drawing.Point(303, 222);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(11, 13);
            this.label5.TabIndex = 86;
            this.label5.Text = "*";
            this.label5.Visible = false;
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label4.ForeColor = System.Drawing.Color.Red;
            this.label4.Location = new System.Drawing.Point(303, 204);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(11, 13);
            this.label4.TabIndex = 85;
            this.label4.Text = "*";
            this.label4.Visible = false;
            // 
            // lblMark
            // 
            this.lblMark.AutoSize = true;
            this.lblMark.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblMark.ForeColor = System.Drawing.Color.Red;
            this.lblMark.Location = new System.Drawing.Point(26, 24);
            this.lblMark.Name = "lblMark";
            this.lblMark.Size = new System.Drawing.Size(11, 13);
            this.lblMark.TabIndex = 84;
            this.lblMark.Text = "*";
            // 
            // btnDelete
            // 
            this.btnDelete.BackColor = System.Drawing.Color.Transparent;
            this.btnDelete.Enabled = false;
            this.btnDelete.Location = new System.Drawing.Point(488, 24);
            this.btnDelete.Name = "btnDelete";
            this.btnDelete.Size = new System.Drawing.Size(58, 23);
            this.btnDelete.TabIndex = 19;
            this.btnDelete.Text = "Delete";
            this.btnDelete.UseVisualStyleBackColor = false;
            this.btnDelete.Visible = false;
            // 
            // dgvCourseList
            // 
            this.dgvCourseList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvCourseList.Location = new System.Drawing.Point(7, 242);
            this.dgvCourseList.Location1 = new System.Drawing.Point(0, 0);
            this.dgvCourseList.Name = "dgvCourseList";
            this.dgvCourseList.Size = new System.Drawing.Size(542, 137);
            this.dgvCourseList.Size1 = new System.Drawing.Size(0, 0);
            this.dgvCourseList.TabIndex = 1;
            this.dgvCourseList.TabIndex1 = 0;
            this.dgvCourseList.CellClick += new System.Windows.Forms.DataGridViewCellEventHandler(this.dgvCourseList_CellClick_1);
            // 
            // lblDuration
            // 
            this.lblDuration.AutoSize = true;
            this.lblDuration.Location = new System.Drawing.Point(313, 218);
            this.lblDuration.Name = "lblDuration";
            this.lblDuration.Size = new System.Drawing.Size(53, 13);
            this.lblDuration.TabIndex = 2;
            this.lblDuration.Text = "Duration :";
            this.lblDuration.Visible = false;
            // 
            // lblCourseFees
            // 
            this.lblCourseFees.AutoSize = true;
            this.lblCourseFees.Location = new System.Drawing.Point(313, 201);
            this.lblCourseFees.Name = "lblCourseFees";
            this.lblCourseFees.Size = new System.Drawing.Size(36, 13);
            this.lblCourseFees.TabIndex = 1;
            this.lblCourseFees.Text = "Fees :";
            this.lblCourseFees.Visible = false;
            // 
            // lblCourseName
            // 
            this.lblCourseName.Location = new System.Drawing.Point(36, 22);
            this.lblCourseName.Name = "lblCourseName";
            this.lblCourseName.Size = new System.Drawing.Size(77, 13);
            this.lblCourseName.TabIndex = 0;
            this.lblCourseName.Text = "Course Name :";
            // 
            // lblTotalCountC
            // 
            this.lblTotalCountC.AutoSize = true;
            this.lblTotalCountC.Location = new System.Drawing.Point(9, 204);
            this.lblTotalCountC.Name = "lblTotalCountC";
            this.lblTotalCountC.Size = new System.Drawing.Size(0, 13);
            this.lblTotalCountC.TabIndex = 7;
            // 
            // tabPage2
            // 
            this.tabPage2.BackColor = System.Drawing.Color.White;
            this.tabPage2.Controls.Add(this.dgvCourseList);
            this.tabPage2.Controls.Add(this.groupBox1);
            this.tabPage2.Controls.Add(this.lblTotalCountS);
            this.tabPage2.Location = new System.Drawing.Point(4, 25);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(555, 384);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Subject";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // groupBox1
            // 
            this.groupBox1.Controls.Add(this.pnlSubject);
            this.groupBox1.Controls.Add(this.lblInstruction);
            this.groupBox1.Controls.Add(this.btnDeleteSubject);
            this.groupBox1.Controls.Add(this.cmbCourse);
            this.groupBox1.Controls.Add(this.label15);
            this.groupBox1.Controls.Add(this.label14);
            this.groupBox1.Controls.Add(this.btnsubjectclear);
            this.groupBox1.Controls.Add(this.btnsaveSubject);
            this.groupBox1.Controls.Add(this.txtsubjectname);
            this.groupBox1.Controls.Add(this.label9);
            this.groupBox1.Controls.Add(this.label12);
            this.groupBox1.Location = new System.Drawing.Point(6, 6);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(543, 203);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "Subject Details";
            // 
            // pnlSubject
            // 
            this.pnlSubject.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pnlSubject.Controls.Add(this.label6);
            this.pnlSubject.Controls.Add(this.txtMonthlyFees);
            this.pnlSubject.Controls.Add(this.rdbMonthlyFees);
            this.pnlSubject.Controls.Add(this.rdbTotalFees);
            this.pnlSubject.Controls.Add(this.txtsubjectfees);
            this.pnlSubject.Controls.Add(this.ddlDuration);
            this.pnlSubject.Controls.Add(this.txtsubjectduration);
            this.pnlSubject.Controls.Add(this.label10);
            this.pnlSubject.Location = new System.Drawing.Point(26, 76);
            this.pnlSubject.Name = "pnlSubject";
            this.pnlSubject.Size = new System.Drawing.Size(379, 85);
            this.pnlSubject.TabIndex = 109;
            // 
            // txtMonthlyFees
            // 
            this.txtMonthlyFees.Location = new System.Drawing.Point(112, 56);
            this.txtMonthlyFees.Name = "txtMonthlyFees";
            this.txtMonthlyFees.Size = new System.Drawing.Size(100, 20);
            this.txtMonthlyFees.TabIndex = 114;
            // 
            // label6
            // 
            this.label6.Location = new System.Drawing.Point(214, 9);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(161, 13);
            this.label6.TabIndex = 115;
            this.label6.Text = "(Example- 6 Months, 1 Year etc.)";
            // 
            // rdbMonthlyFees
            // 
            this.rdbMonthlyFees.AutoSize = true;
            this.rdbMonthlyFees.Location = new System.Drawing.Point(14, 57);
            this.rdbMonthlyFees.Name = "rdbMonthlyFees";
            this.rdbMonthlyFees.Size = new System.Drawing.Size(94, 17);
            this.rdbMonthlyFees.TabIndex = 113;
            this.rdbMonthlyFees.Text = "Monthly Fees :";
            this.rdbMonthlyFees.UseVisualStyleBackColor = true;
            this.rdbMonthlyFees.CheckedChanged += new System.EventHandler(this.rdbMonthlyFees_CheckedChanged);
            // 
            // rdbTotalFees
            // 
            this.rdbTotalFees.AutoSize = true;
            this.rdbTotalFees.Checked = true;
            this.rdbTotalFees.Location = new System.Drawing.Point(14, 31);
            this.rdbTotalFees.Name = "rdbTotalFees";
            this.rdbTotalFees.Size = new System.Drawing.Size(81, 17);
            this.rdbTotalFees.TabIndex = 112;
            this.rdbTotalFees.TabStop = true;
            this.rdbTotalFees.Text = "Total Fees :";
            this.rdbTotalFees.UseVisualStyleBackColor = true;
            this.rdbTotalFees.CheckedChanged += new System.EventHandler(this.rdbTotalFees_CheckedChanged);
            // 
            // txtsubjectfees
            // 
            this.txtsubjectfees.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtsubjectfees.Location = new System.Drawing.Point(112, 28);
            this.txtsubjectfees.MaxLength = 6;
            this.txtsubjectfees.Name = "txtsubjectfees";
            this.txtsubjectfees.Size = new System.Drawing.Size(100, 22);
            this.txtsubjectfees.TabIndex = 111;
            // 
            // ddlDuration
            // 
            this.ddlDuration.FormattingEnabled = true;
            this.ddlDuration.Items.AddRange(new object[] {
            "Select",
            "Year(s)",
            "Month(s)",
            "Week(s)",
            "Day(s)"});
            this.ddlDuration.Location = new System.Drawing.Point(146, 4);
            this.ddlDuration.Name = "ddlDuration";
            this.ddlDuration.Size = new System.Drawing.Size(67, 21);
            this.ddlDuration.TabIndex = 110;
            // 
            // txtsubjectduration
            // 
            this.txtsubjectduration.Location = new System.Drawing.Point(111, 5);
            this.txtsubjectduration.MaxLength = 3;
            this.txtsubjectduration.Name = "txtsubjectduration";
            this.txtsubjectduration.Size = new System.Drawing.Size(31, 20);
            this.txtsubjectduration.TabIndex = 109;
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(10, 9);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(53, 13);
            this.label10.TabIndex = 108;
            this.label10.Text = "Duration :";
            // 
            // lblInstruction
            // 
            this.lblInstruction.AutoSize = true;
            this.lblInstruction.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblInstruction.ForeColor = System.Drawing.Color.Red;
            this.lblInstruction.Location = new System.Drawing.Point(296, 23);
            this.lblInstruction.Name = "lblInstruction";
            this.lblInstruction.Size = new System.Drawing.Size(12, 13);
            this.lblInstruction.TabIndex = 108;
            this.lblInstruction.Text = "*";
            // 
            // btnDeleteSubject
            // 
            this.btnDeleteSubject.BackColor = System.Drawing.Color.Transparent;
            this.btnDeleteSubject.Location = new System.Drawing.Point(272, 172);
            this.btnDeleteSubject.Name = "btnDeleteSubject";
            this.btnDeleteSubject.Size = new System.Drawing.Size(56, 21);
            this.btnDeleteSubject.TabIndex = 100;
            this.btnDeleteSubject.Text = "Delete";
            this.btnDeleteSubject.UseVisualStyleBackColor = false;
            this.btnDeleteSubject.Visible = false;
            this.btnDeleteSubject.Click += new System.EventHandler(this.btnDeleteSubject_Click);
            // 
            // cmbCourse
            // 
            this.cmbCourse.FormattingEnabled = true;
            this.cmbCourse.Location = new System.Drawing.Point(137, 23);
            this.cmbCourse.Name = "cmbCourse";
            this.cmbCourse.Size = new System.Drawing.Size(153, 21);
            this.cmbCourse.TabIndex = 0;
            this.cmbCourse.SelectedIndexChanged += new System.EventHandler(this.cmbCourse_SelectedIndexChanged);
            // 
            // label15
            // 
            this.label15.AutoSize = true;
            this.label15.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label15.ForeColor = System.Drawing.Color.Red;
            this.label15.Location = new System.Drawing.Point(26, 26);
            this.label15.Name = "label15";
            this.label15.Size = new System.Drawing.Size(11, 13);
            this.label15.TabIndex = 99;
            this.label15.Text = "*";
            // 
            // label14
            // 
            this.label14.Location = new System.Drawing.Point(36, 26);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(46, 13);
            this.label14.TabIndex = 98;
            this.label14.Text = "Course :";
            // 
            // btnsubjectclear
            // 
            this.btnsubjectclear.BackColor = System.Drawing.Color.Transparent;
            this.btnsubjectclear.Location = new System.Drawing.Point(220, 172);
            this.btnsubjectclear.Name = "btnsubjectclear";
            this.btnsubjectclear.Size = new System.Drawing.Size(48, 21);
            this.btnsubjectclear.TabIndex = 5;
            this.btnsubjectclear.Text = "Clear";
            this.btnsubjectclear.UseVisualStyleBackColor = false;
            this.btnsubjectclear.Click += new System.EventHandler(this.btnsubjectclear_Click_1);
            // 
            // btnsaveSubject
            // 
            this.btnsaveSubject.BackColor = System.Drawing.Color.Transparent;
            this.btnsaveSubject.Location = new System.Drawing.Point(137, 172);
            this.btnsaveSubject.Name = "btnsaveSubject";
            this.btnsaveSubject.Size = new System.Drawing.Size(79, 21);
            this.btnsaveSubject.TabIndex = 4;
            this.btnsaveSubject.Text = "Save (Ctrl+S)";
            this.btnsaveSubject.UseVisualStyleBackColor = false;
            this.btnsaveSubject.Click += new System.EventHandler(this.btnsaveSubject_Click_1);
            // 
            // txtsubjectname
            // 
            this.txtsubjectname.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.txtsubjectname.Location = new System.Drawing.Point(137, 51);
            this.txtsubjectname.MaxLength = 30;
            this.txtsubjectname.Name = "txtsubjectname";
            this.txtsubjectname.Size = new System.Drawing.Size(189, 22);
            this.txtsubjectname.TabIndex = 1;
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label9.ForeColor = System.Drawing.Color.Red;
            this.label9.Location = new System.Drawing.Point(26, 56);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(11, 13);
            this.label9.TabIndex = 84;
            this.label9.Text = "*";
            // 
            // label12
            // 
            this.label12.Location = new System.Drawing.Point(36, 54);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(80, 13);
            this.label12.TabIndex = 0;
            this.label12.Text = "Subject Name :";
            // 
            // lblTotalCountS
            // 
            this.lblTotalCountS.AutoSize = true;
            this.lblTotalCountS.Location = new System.Drawing.Point(9, 221);
            this.lblTotalCountS.Name = "lblTotalCountS";
            this.lblTotalCountS.Size = new System.Drawing.Size(0, 13);
            this.lblTotalCountS.TabIndex = 10;
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Microsoft Sans Serif", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label2.Location = new System.Drawing.Point(195, 6);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(171, 20);
            this.label2.TabIndex = 8;
            this.label2.Text = "New Course/Subject";
            // 
            // frmNewCourse
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(630, 540);
            this.Controls.Add(this.panel1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Location = new System.Drawing.Point(143, 0);
            this.Name = "frmNewCourse";
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Text = "0";
            this.Load += new System.EventHandler(this.frmNewCourse_Load);
            this.Resize += new System.EventHandler(this.frmNewCourse_Resize);
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.GBNewCourse.ResumeLayout(false);
            this.GBNewCourse.PerformLayout();
            this.pnlCourse.ResumeLayout(false);
            this.pnlCourse.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.pnlSubject.ResumeLayout(false);
            this.pnlSubject.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.grdSubjectList)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.clsGridControl1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dgvCourseList)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.GroupBox GBNewCourse;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lblMark;
        private UserComponents.ComButton btnDelete;
        private System.Windows.Forms.Label lblDuration;
        private System.Windows.Forms.Label lblCourseFees;
        private System.Windows.Forms.Label lblCourseName;
        private System.Windows.Forms.Label lblTotalCountC;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label lblTotalCountS;
        private UserComponents.ClsGridControl clsGridControl1;
        private UserComponents.ClsGridControl dgvCourseList;
        private UserComponents.clsAlphaNumTbx txtDuration;
        private UserComponents.ClsNumbers txtFees;
        private UserComponents.clsAlphaNumTbx txtCourseName;
        private UserComponents.clsAlphaNumTbx txtsubjectname;
        private UserComponents.ComButton btnClear;
        private UserComponents.ComButton btnSave;
        private UserComponents.ComButton btnsubjectclear;
        private UserComponents.ComButton btnsaveSubject;
        private UserComponents.ComButton comButton1;
        private UserComponents.ClsComboBox cmbCourse;
        private System.Windows.Forms.Label label15;
        private System.Windows.Forms.Label label14;
        private UserComponents.ComButton btnDeleteCourse;
        private UserComponents.ComButton btnDeleteSubject;
        private System.Windows.Forms.Label label16;
        private UserComponents.ClsGridControl grdSubjectList;
        private System.Windows.Forms.CheckBox chkCourseLevelFees;
        private System.Windows.Forms.Panel pnlCourse;
        private UserComponents.ClsNumbers txtMonthlyFeesCourse;
        private System.Windows.Forms.RadioButton rdbMonthlyFeesCourse;
        private System.Windows.Forms.RadioButton rdbTotalFeesCourse;
        private UserComponents.ClsNumbers txtTotalFeesCourse;
        private System.Windows.Forms.Label label8;
        private UserComponents.ClsComboBox cboCourseDuration;
        private UserComponents.ClsNumbers txtCourseDuration;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label lblInstruction;
        private System.Windows.Forms.Panel pnlSubject;
        private System.Windows.Forms.Label label6;
        private UserComponents.ClsNumbers txtMonthlyFees;
        private System.Windows.Forms.RadioButton rdbMonthlyFees;
        private System.Windows.Forms.RadioButton rdbTotalFees;
        private UserComponents.ClsNumbers txtsubjectfees;
        private UserComponents.ClsComboBox ddlDuration;
        private UserComponents.ClsNumbers txtsubjectduration;
        private System.Windows.Forms.Label label10;

    }
}
