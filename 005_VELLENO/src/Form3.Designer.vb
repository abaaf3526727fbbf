Namespace VELLENO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3))
        Me.HsDataSet = New VELLENO.hsDataSet()
        Me.HealthFacilityDetails1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.HealthFacilityDetails1TableAdapter = New VELLENO.hsDataSetTableAdapters.healthFacilityDetails1TableAdapter()
        Me.TableAdapterManager = New VELLENO.hsDataSetTableAdapters.TableAdapterManager()
        Me.HealthFacilityDetails1BindingNavigator = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.HealthFacilityDetails1BindingNavigatorSaveItem = New System.Windows.Forms.ToolStripButton()
        Me.HealthFacilityDetails1DataGridView = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HealthFacilityDetails1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HealthFacilityDetails1BindingNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HealthFacilityDetails1BindingNavigator.SuspendLayout()
        CType(Me.HealthFacilityDetails1DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HsDataSet
        '
        Me.HsDataSet.DataSetName = "hsDataSet"
        Me.HsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'HealthFacilityDetails1BindingSource
        '
        Me.HealthFacilityDetails1BindingSource.DataMember = "healthFacilityDetails1"
        Me.HealthFacilityDetails1BindingSource.DataSource = Me.HsDataSet
        '
        'HealthFacilityDetails1TableAdapter
        '
        Me.HealthFacilityDetails1TableAdapter.ClearBeforeFill = True
        '
        'TableAdapterManager
        '
        Me.TableAdapterManager.BackupDataSetBeforeUpdate = False
        Me.TableAdapterManager.backupstatusTableAdapter = Nothing
        Me.TableAdapterManager.currentDistrict1TableAdapter = Nothing
        Me.TableAdapterManager.currentDistrictTableAdapter = Nothing
        Me.TableAdapterManager.districtTableAdapter = Nothing
        Me.TableAdapterManager.donorsTableAdapter = Nothing
        Me.TableAdapterManager.fiscalYearTableAdapter = Nothing
        Me.TableAdapterManager.groupDetails1TableAdapter = Nothing
        Me.TableAdapterManager.groupDetails3TableAdapter = Nothing
        Me.TableAdapterManager.groupDetailsTableAdapter = Nothing
        Me.TableAdapterManager.groupNameTableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityDetails1TableAdapter = Me.HealthFacilityDetails1TableAdapter
        Me.TableAdapterManager.healthFacilityDetails2TableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityDetails3TableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityDetailsTableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityTableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityTypeTableAdapter = Nothing
        Me.TableAdapterManager.itemDisposed1TableAdapter = Nothing
        Me.TableAdapterManager.itemDisposeDetailsTableAdapter = Nothing
        Me.TableAdapterManager.itemDisposedTableAdapter = Nothing
        Me.TableAdapterManager.itemExpireDetailsTableAdapter = Nothing
        Me.TableAdapterManager.itemExpireTableAdapter = Nothing
        Me.TableAdapterManager.itemIssuedDetailsTableAdapter = Nothing
        Me.TableAdapterManager.itemIssuedPositionDetailsTableAdapter = Nothing
        Me.TableAdapterManager.itemIssuedTableAdapter = Nothing
        Me.TableAdapterManager.itemPurchaseDetailsTableAdapter = Nothing
        Me.TableAdapterManager.itemPurchaseTableAdapter = Nothing
        Me.TableAdapterManager.itemReceivedDetails1TableAdapter = Nothing
        Me.TableAdapterManager.itemReceivedDetailsTableAdapter = Nothing
        Me.TableAdapterManager.itemReceivedPersonDetailsTableAdapter = Nothing
        Me.TableAdapterManager.itemReceivedTableAdapter = Nothing
        Me.TableAdapterManager.magfaramdetailsTableAdapter = Nothing
        Me.TableAdapterManager.magfaramPersonalDetailsTableAdapter = Nothing
        Me.TableAdapterManager.magfaramTableAdapter = Nothing
        Me.TableAdapterManager.month1TableAdapter = Nothing
        Me.TableAdapterManager.monthTableAdapter = Nothing
        Me.TableAdapterManager.officeNameTableAdapter = Nothing
        Me.TableAdapterManager.openingBalance1TableAdapter = Nothing
        Me.TableAdapterManager.openingBalanceTableAdapter = Nothing
        Me.TableAdapterManager.personaldetailsTableAdapter = Nothing
        Me.TableAdapterManager.Table_1TableAdapter = Nothing
        Me.TableAdapterManager.UpdateOrder = VELLENO.hsDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'HealthFacilityDetails1BindingNavigator
        '
        Me.HealthFacilityDetails1BindingNavigator.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.HealthFacilityDetails1BindingNavigator.BindingSource = Me.HealthFacilityDetails1BindingSource
        Me.HealthFacilityDetails1BindingNavigator.CountItem = Me.BindingNavigatorCountItem
        Me.HealthFacilityDetails1BindingNavigator.DeleteItem = Me.BindingNavigatorDeleteItem
        Me.HealthFacilityDetails1BindingNavigator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HealthFacilityDetails1BindingNavigator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem, Me.HealthFacilityDetails1BindingNavigatorSaveItem})
        Me.HealthFacilityDetails1BindingNavigator.Location = New System.Drawing.Point(0, 398)
        Me.HealthFacilityDetails1BindingNavigator.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.HealthFacilityDetails1BindingNavigator.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.HealthFacilityDetails1BindingNavigator.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.HealthFacilityDetails1BindingNavigator.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.HealthFacilityDetails1BindingNavigator.Name = "HealthFacilityDetails1BindingNavigator"
        Me.HealthFacilityDetails1BindingNavigator.PositionItem = Me.BindingNavigatorPositionItem
        Me.HealthFacilityDetails1BindingNavigator.Size = New System.Drawing.Size(523, 25)
        Me.HealthFacilityDetails1BindingNavigator.TabIndex = 0
        Me.HealthFacilityDetails1BindingNavigator.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Image = CType(resources.GetObject("BindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(35, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem.Image = CType(resources.GetObject("BindingNavigatorDeleteItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Move first"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Move previous"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Move next"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Move last"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'HealthFacilityDetails1BindingNavigatorSaveItem
        '
        Me.HealthFacilityDetails1BindingNavigatorSaveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HealthFacilityDetails1BindingNavigatorSaveItem.Image = CType(resources.GetObject("HealthFacilityDetails1BindingNavigatorSaveItem.Image"), System.Drawing.Image)
        Me.HealthFacilityDetails1BindingNavigatorSaveItem.Name = "HealthFacilityDetails1BindingNavigatorSaveItem"
        Me.HealthFacilityDetails1BindingNavigatorSaveItem.Size = New System.Drawing.Size(23, 22)
        Me.HealthFacilityDetails1BindingNavigatorSaveItem.Text = "Save Data"
        '
        'HealthFacilityDetails1DataGridView
        '
        Me.HealthFacilityDetails1DataGridView.AutoGenerateColumns = False
        Me.HealthFacilityDetails1DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.HealthFacilityDetails1DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        Me.HealthFacilityDetails1DataGridView.DataSource = Me.HealthFacilityDetails1BindingSource
        Me.HealthFacilityDetails1DataGridView.Location = New System.Drawing.Point(12, 51)
        Me.HealthFacilityDetails1DataGridView.Name = "HealthFacilityDetails1DataGridView"
        Me.HealthFacilityDetails1DataGridView.RowHeadersWidth = 25
        Me.HealthFacilityDetails1DataGridView.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.HealthFacilityDetails1DataGridView.Size = New System.Drawing.Size(497, 300)
        Me.HealthFacilityDetails1DataGridView.TabIndex = 2
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "id"
        Me.DataGridViewTextBoxColumn1.HeaderText = "id"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Visible = False
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "districts"
        Me.DataGridViewTextBoxColumn2.HeaderText = "districts"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "healthFacilityTypes"
        Me.DataGridViewTextBoxColumn3.HeaderText = "healthFacilityTypes"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Visible = False
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "healthFacilityName"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Health Facility Name"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 400
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(374, 10)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(135, 23)
        Me.TextBox2.TabIndex = 7
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(80, 10)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(120, 23)
        Me.TextBox1.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(206, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(162, 17)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Health Facility Type :"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "District :"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(244, 363)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(117, 23)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Undo Record"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(124, 363)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(105, 23)
        Me.Button2.TabIndex = 9
        Me.Button2.Text = "Find Record"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 363)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(97, 23)
        Me.Button1.TabIndex = 8
        Me.Button1.Text = "Delete Record"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button4
        '
        Me.Button4.Image = My.Resources.Resources.exitform
        Me.Button4.Location = New System.Drawing.Point(434, 361)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 25)
        Me.Button4.TabIndex = 11
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(523, 423)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.HealthFacilityDetails1DataGridView)
        Me.Controls.Add(Me.HealthFacilityDetails1BindingNavigator)
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Health Facility Details"
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HealthFacilityDetails1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HealthFacilityDetails1BindingNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HealthFacilityDetails1BindingNavigator.ResumeLayout(False)
        Me.HealthFacilityDetails1BindingNavigator.PerformLayout()
        CType(Me.HealthFacilityDetails1DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HsDataSet As VELLENO.hsDataSet
    Friend WithEvents HealthFacilityDetails1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents HealthFacilityDetails1TableAdapter As VELLENO.hsDataSetTableAdapters.healthFacilityDetails1TableAdapter
    Friend WithEvents TableAdapterManager As VELLENO.hsDataSetTableAdapters.TableAdapterManager
    Friend WithEvents HealthFacilityDetails1BindingNavigator As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HealthFacilityDetails1BindingNavigatorSaveItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents HealthFacilityDetails1DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
