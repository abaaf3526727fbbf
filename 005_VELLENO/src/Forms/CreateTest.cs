/*
 * Provides a Windows Forms screen for creating, editing and deleting tests, each tied to a batch,
 * with a grid listing every test joined to its batch name. Clicking a grid row loads that test
 * through SetFields, which records its TestID in m_tid and switches the form into update mode
 * through t_Isupdate. btnSave_Click then validates the inputs and either inserts a new row or
 * calls UpdateRecordsTest, depending on that flag. Clear returns the form to insert mode, and
 * SetGridTest reloads the grid after each successful change.
 */
namespace VELLENO.Forms
{
    using VELLENO.Class;
    using VELLENO.UserComponents;
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Drawing;
    using System.Windows.Forms;

    public class CreateTest : Form
    {
        private clsAlphaNumTbx txtName;
        private ClsNumbers txtMaxMarks;
        private ComButton btnSave;
        private ComButton btnCancel;
        private ComButton btnClear;
        private Label label1;
        private Label label2;
        private IContainer components = null;
        /// <summary>
        /// Chooses between the insert and update paths in btnSave_Click; SetFields sets it and
        /// Clear resets it.
        /// </summary>
        private bool t_Isupdate = false;
        private clsGetData GetData = new clsGetData();
        private Validation val = new Validation();
        private DataSync dbsync = new DataSync();
        private clsID maxID = new clsID();
        /// <summary>
        /// Column names and values are paired by index, so fields[i] names the column that receives
        /// vals[i].
        /// </summary>
        private object[] fields = new object[4];
        private object[] vals = new object[4];
        private int result = 0;
        private Label label3;
        private ClsComboBox ddlBatch;
        private Label label4;
        private ClsGridControl dgvTestgrid;
        /// <summary>
        /// TestID of the test loaded from the grid; Clear sets it back to 0.
        /// </summary>
        private int m_tid = 0;
        private ComButton btndel;

        public CreateTest()
        {
            this.InitializeComponent();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            base.Close();
        }

        private void btnClear_Click(object sender, EventArgs e)
        {
            this.Clear();
        }

        /// <summary>
        /// After confirmation, removes the Tests row and any testResults rows sharing the same
        /// TestID; only the Tests delete count decides whether the success message appears, while
        /// the form is cleared and the grid reloaded either way.
        /// </summary>
        private void btndel_Click(object sender, EventArgs e)
        {
            int deleted = 0;
            if (getSettings.Message_Confirmation("Are you sure you want to delete this Test?") == DialogResult.Yes)
            {
                deleted = this.dbsync.Delete("Tests", "TestID", this.m_tid);
                this.dbsync.Delete("testResults", "TestID", this.m_tid);
                if (deleted == 1)
                {
                    getSettings.Message_Success_Info("Test Information Deleted Successfully.");
                    this.Clear();
                }
                this.Clear();
                this.SetGridTest();
            }
        }

        /// <summary>
        /// Checks run in a fixed order, and the first failure warns and focuses its control: a
        /// non-empty name, a name accepted by specharacter, non-empty marks, marks with no decimal
        /// point and not zero, then a batch index above 0. For example "50" passes, while "7.5" and
        /// "0" are both rejected as invalid.
        /// </summary>
        private void btnSave_Click(object sender, EventArgs e)
        {
            if (this.txtName.Text.Trim() != "")
            {
                if (this.val.specharacter(this.txtName.Text.Trim()))
                {
                    if (this.txtMaxMarks.Text.Trim() != "")
                    {
                        if (!this.txtMaxMarks.Text.Trim().Contains(".") && (Convert.ToInt16(this.txtMaxMarks.Text.Trim()) != 0))
                        {
                            // Index 0 counts as no batch chosen, and Clear resets the combo to
                            // that index.
                            if (this.ddlBatch.SelectedIndex > 0)
                            {
                                if (this.t_Isupdate)
                                {
                                    this.UpdateRecordsTest();
                                }
                                else
                                {
                                    // Duplicate check is scoped to the selected batch, so the same
                                    // name is allowed in a different batch. Single quotes are
                                    // doubled so a name containing an apostrophe still forms a
                                    // valid literal.
                                    DataSet set = this.GetData.getInfo("Select TestName,BatchID from Tests where TestName='" + this.txtName.Text.Trim().Replace("'", "''") + "' and BatchID=" + this.ddlBatch.SelectedValue, "Tests");
                                    if (set.Tables[0].Rows.Count == 0)
                                    {
                                        this.fields[0] = "TestID";
                                        this.fields[1] = "TestName";
                                        this.fields[2] = "MaximumMarks";
                                        this.fields[3] = "BatchID";
                                        // The new TestID is taken from maxID.MaxID on the
                                        // Tests.TestID column, not from user input.
                                        this.vals[0] = this.maxID.MaxID("Tests", "TestID");
                                        this.vals[1] = this.txtName.Text.Trim();
                                        this.vals[2] = this.txtMaxMarks.Text.Trim();
                                        this.vals[3] = this.ddlBatch.SelectedValue;
                                        this.result = this.dbsync.SaveData("Tests", this.fields, this.vals, 3);
                                        // On any result other than 1 no message is shown and the
                                        // entered values stay on the form.
                                        if (this.result == 1)
                                        {
                                            getSettings.Message_Success_Info("Test '" + this.txtName.Text.Trim() + "' has been Created.");
                                            this.Clear();
                                            this.SetGridTest();
                                        }
                                    }
                                    else
                                    {
                                        getSettings.Message_Warning("Test with this name already exist.");
                                        this.txtName.Focus();
                                    }
                                }
                            }
                            else
                            {
                                getSettings.Message_Warning("Please select the batch.");
                                this.ddlBatch.Focus();
                            }
                        }
                        else
                        {
                            getSettings.Message_Warning("Invalid Maximum Marks.");
                            this.txtMaxMarks.Focus();
                        }
                    }
                    else
                    {
                        getSettings.Message_Warning("Enter Maximum Marks for the test.");
                        this.txtMaxMarks.Focus();
                    }
                }
                else
                {
                    getSettings.Message_Warning("Test Name can not contain special characters.");
                    this.txtName.Focus();
                }
            }
            else
            {
                getSettings.Message_Warning("Enter Name of the Test.");
                this.txtName.Focus();
            }
        }

        /// <summary>
        /// Returns the form to insert mode: it empties the inputs, restores the Save caption,
        /// forgets the selected test and disables Delete, because no row is selected.
        /// </summary>
        private void Clear()
        {
            this.txtName.Clear();
            this.txtMaxMarks.Clear();
            this.ddlBatch.Text = "";
            this.btnSave.Text = "Save";
            this.t_Isupdate = false;
            this.m_tid = 0;
            this.ddlBatch.SelectedIndex = 0;
            this.btndel.Enabled = false;
        }

        private void CreateTest_Load(object sender, EventArgs e)
        {
            // The combo is filled before SetFields may run, because SetFields selects the batch by
            // its displayed BatchName text.
            this.GetData.Fillcombo(this.ddlBatch, "Batch", "BatchName", "nBatchID", false, "");
            DataSet set = new DataSet();
            set = this.GetData.getInfo("Select Tests.TestID,Tests.TestName,Batch.BatchName from Tests inner join Batch on Tests.BatchID=Batch.nBatchID", "Tests");
            this.dgvTestgrid.DataSource = null;
            this.dgvTestgrid.Rows.Clear();
            this.dgvTestgrid.Refresh();
            this.dgvTestgrid.DataSource = set;
            this.dgvTestgrid.DataMember = set.Tables[0].ToString();
            // Column 0 holds TestID; it is hidden from view but dgvTestgrid_CellClick still reads
            // it.
            this.dgvTestgrid.Columns[0].Visible = false;
            this.dgvTestgrid.Columns[1].HeaderText = "TestName";
            this.dgvTestgrid.Columns[2].HeaderText = "BatchName";
            this.dgvTestgrid.Sort(this.dgvTestgrid.Columns[1], ListSortDirection.Ascending);
            this.dgvTestgrid.Refresh();
            // Lets a caller that set isupdate before the form loads get the fields filled at once.
            if (this.t_Isupdate)
            {
                this.SetFields();
            }
        }

        private void CreateTest_Resize(object sender, EventArgs e)
        {
            this.val.SetFrmSize(this);
        }

        private void dgvTestgrid_CellClick(object sender, DataGridViewCellEventArgs e)
        {
            // RowIndex is -1 for a header click, which must not select a test.
            if (e.RowIndex != -1)
            {
                this.btndel.Enabled = true;
                // The cast assumes the hidden first column holds an int TestID, as the grid query
                // returns it.
                this.m_tid = (int) this.dgvTestgrid.Rows[e.RowIndex].Cells[0].Value;
                this.SetFields();
            }
        }

        /// <summary>
        /// Disposes the designer's component container, which owns the custom controls created with
        /// it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds and lays out every control and wires up the event handlers. AcceptButton makes
        /// Enter trigger btnSave_Click, and txtMaxMarks is limited to 4 characters.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.label1 = new Label();
            this.label2 = new Label();
            this.label3 = new Label();
            this.txtName = new clsAlphaNumTbx(this.components);
            this.btnSave = new ComButton(this.components);
            this.txtMaxMarks = new ClsNumbers(this.components);
            this.btnClear = new ComButton(this.components);
            this.btnCancel = new ComButton(this.components);
            this.label4 = new Label();
            this.ddlBatch = new ClsComboBox(this.components);
            this.dgvTestgrid = new ClsGridControl(this.components);
            this.btndel = new ComButton(this.components);
            ((ISupportInitialize)this.dgvTestgrid).BeginInit();
            base.SuspendLayout();
            this.label1.AutoSize = true;
            this.label1.Location = new Point(0x66, 0x68);
            this.label1.Name = "label1";
            this.label1.Size = new Size(0x41, 13);
            this.label1.TabIndex = 0;
            this.label1.Text = "Test Name :";
            this.label2.AutoSize = true;
            this.label2.Location = new Point(0x4e, 0x87);
            this.label2.Name = "label2";
            this.label2.Size = new Size(0x59, 13);
            this.label2.TabIndex = 1;
            this.label2.Text = "Maximum Marks :";
            this.label3.AutoSize = true;
            this.label3.Font = new Font("Microsoft Sans Serif", 12f, FontStyle.Bold | FontStyle.Underline, GraphicsUnit.Point, 0);
            this.label3.Location = new Point(0xc3, 5);
            this.label3.Name = "label3";
            this.label3.Size = new Size(0x53, 20);
            this.label3.TabIndex = 5;
            this.label3.Text = "New Test";
            this.txtName.Location = new Point(0xad, 0x65);
            this.txtName.MaxLength = 40;
            this.txtName.Name = "txtName";
            this.txtName.Size = new Size(0xba, 20);
            this.txtName.TabIndex = 0;
            this.btnSave.BackColor = Color.Transparent;
            this.btnSave.Location = new Point(0x6d, 0xe8);
            this.btnSave.Name = "btnSave";
            this.btnSave.Size = new Size(75, 0x17);
            this.btnSave.TabIndex = 3;
            this.btnSave.Text = "Save";
            this.btnSave.UseVisualStyleBackColor = false;
            this.btnSave.Click += new EventHandler(this.btnSave_Click);
            this.txtMaxMarks.Location = new Point(0xad, 0x84);
            this.txtMaxMarks.MaxLength = 4;
            this.txtMaxMarks.Name = "txtMaxMarks";
            this.txtMaxMarks.Size = new Size(0x40, 20);
            this.txtMaxMarks.TabIndex = 1;
            this.btnClear.BackColor = Color.Transparent;
            this.btnClear.Location = new Point(190, 0xe8);
            this.btnClear.Name = "btnClear";
            this.btnClear.Size = new Size(75, 0x17);
            this.btnClear.TabIndex = 4;
            this.btnClear.Text = "Clear";
            this.btnClear.UseVisualStyleBackColor = false;
            this.btnClear.Click += new EventHandler(this.btnClear_Click);
            this.btnCancel.BackColor = Color.Transparent;
            this.btnCancel.Location = new Point(0x164, 0xe8);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new Size(75, 0x17);
            this.btnCancel.TabIndex = 5;
            this.btnCancel.Text = "Close";
            this.btnCancel.UseVisualStyleBackColor = false;
            this.btnCancel.Click += new EventHandler(this.btnCancel_Click);
            this.label4.AutoSize = true;
            this.label4.Location = new Point(0x7e, 0xa7);
            this.label4.Name = "label4";
            this.label4.Size = new Size(0x29, 13);
            this.label4.TabIndex = 9;
            this.label4.Text = "Batch :";
            this.ddlBatch.FormattingEnabled = true;
            this.ddlBatch.Location = new Point(0xad, 0xa4);
            this.ddlBatch.Name = "ddlBatch";
            this.ddlBatch.Size = new Size(0x79, 0x15);
            this.ddlBatch.TabIndex = 2;
            this.dgvTestgrid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells;
            this.dgvTestgrid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.dgvTestgrid.Location = new Point(0x6d, 0x111);
            this.dgvTestgrid.Location1 = new Point(0, 0);
            this.dgvTestgrid.Name = "dgvTestgrid";
            this.dgvTestgrid.Size = new Size(0xf1, 110);
            this.dgvTestgrid.Size1 = new Size(0, 0);
            this.dgvTestgrid.TabIndex = 10;
            this.dgvTestgrid.TabIndex1 = 0;
            this.dgvTestgrid.CellClick += new DataGridViewCellEventHandler(this.dgvTestgrid_CellClick);
            this.btndel.BackColor = Color.Transparent;
            this.btndel.Enabled = false;
            this.btndel.Location = new Point(0x113, 0xe8);
            this.btndel.Name = "btndel";
            this.btndel.Size = new Size(0x4b, 0x17);
            this.btndel.TabIndex = 11;
            this.btndel.Text = "Delete";
            this.btndel.UseVisualStyleBackColor = false;
            this.btndel.Click += new EventHandler(this.btndel_Click);
            base.AcceptButton = this.btnSave;
            base.AutoScaleDimensions = new SizeF(6f, 13f);
            base.AutoScaleMode = AutoScaleMode.Font;
            this.BackColor = Color.White;
            base.ClientSize = new Size(630, 540);
            base.Controls.Add(this.btndel);
            base.Controls.Add(this.dgvTestgrid);
            base.Controls.Add(this.ddlBatch);
            base.Controls.Add(this.label4);
            base.Controls.Add(this.label3);
            base.Controls.Add(this.btnCancel);
            base.Controls.Add(this.btnClear);
            base.Controls.Add(this.txtName);
            base.Controls.Add(this.btnSave);
            base.Controls.Add(this.txtMaxMarks);
            base.Controls.Add(this.label2);
            base.Controls.Add(this.label1);
            base.FormBorderStyle = FormBorderStyle.None;
            base.Name = "CreateTest";
            this.Text = "CreateTest";
            base.Load += new EventHandler(this.CreateTest_Load);
            base.Resize += new EventHandler(this.CreateTest_Resize);
            ((ISupportInitialize)this.dgvTestgrid).EndInit();
            base.ResumeLayout(false);
            base.PerformLayout();
        }

        /// <summary>
        /// Exposes the update-mode flag so a caller can open the form in update mode before it
        /// loads.
        /// </summary>
        public bool isupdate
        {
            get
            {
                return this.t_Isupdate;
            }
            set
            {
                this.t_Isupdate = value;
            }
        }

        /// <summary>
        /// Fetches the row for m_tid and fills the inputs from ItemArray positions 1 to 3, which
        /// follow the select list order. It expects a match: with no row, Rows[0] throws. It then
        /// puts the form into update mode with Delete enabled.
        /// </summary>
        private void SetFields()
        {
            DataSet set = new DataSet();
            set = this.GetData.getInfo("Select Tests.TestID,Tests.TestName,Tests.MaximumMarks,Batch.BatchName from Tests inner join Batch on Tests.BatchID=Batch.nBatchID where Tests.TestID=" + this.m_tid + " ", "Tests");
            this.txtName.Text = set.Tables[0].Rows[0].ItemArray[1].ToString();
            this.txtMaxMarks.Text = set.Tables[0].Rows[0].ItemArray[2].ToString();
            this.ddlBatch.Text = set.Tables[0].Rows[0].ItemArray[3].ToString();
            this.btnSave.Text = "Update";
            this.btndel.Enabled = true;
            this.t_Isupdate = true;
        }

        /// <summary>
        /// Rebinds the grid with the same query and layout used on Load.
        /// </summary>
        private void SetGridTest()
        {
            DataSet set = new DataSet();
            set = this.GetData.getInfo("Select Tests.TestID,Tests.TestName,Batch.BatchName from Tests inner join Batch on Tests.BatchID=Batch.nBatchID", "Tests");
            // The data source is detached first because a DataGridView bound to data does not
            // allow Rows.Clear.
            this.dgvTestgrid.DataSource = null;
            this.dgvTestgrid.Rows.Clear();
            this.dgvTestgrid.Refresh();
            this.dgvTestgrid.DataSource = set;
            // DataTable.ToString returns the table name, here "Tests", which selects that table
            // within the DataSet.
            this.dgvTestgrid.DataMember = set.Tables[0].ToString();
            this.dgvTestgrid.Columns[0].Visible = false;
            this.dgvTestgrid.Columns[1].HeaderText = "TestName";
            this.dgvTestgrid.Columns[2].HeaderText = "BatchName";
            this.dgvTestgrid.Sort(this.dgvTestgrid.Columns[1], ListSortDirection.Ascending);
            this.dgvTestgrid.Refresh();
        }

        /// <summary>
        /// Writes the edited values back to the row identified by m_tid, using local arrays that
        /// shadow the form-level ones. This path runs no duplicate-name check, unlike the insert
        /// path.
        /// </summary>
        private void UpdateRecordsTest()
        {
            object[] fields = new object[4];
            object[] vals = new object[4];
            int updated = 0;
            fields[0] = "TestID";
            fields[1] = "TestName";
            fields[2] = "MaximumMarks";
            fields[3] = "BatchID";
            vals[0] = this.m_tid;
            vals[1] = this.txtName.Text.Trim();
            vals[2] = this.txtMaxMarks.Text.Trim();
            vals[3] = this.ddlBatch.SelectedValue;
            updated = this.dbsync.UpdateTable("Tests", fields, vals, 3);
            // Only a result of 1 shows the success message, clears the form and reloads the grid;
            // otherwise the form stays in update mode.
            if (updated == 1)
            {
                getSettings.Message_Success_Info("Test Information Updated Successfully.");
                this.Clear();
                this.SetGridTest();
            }
        }
    }
}
