Namespace VELLENO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItemExpireDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemExpireDetails))
        Me.HsDataSet = New VELLENO.hsDataSet()
        Me.ItemExpireDetailsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.ItemExpireDetailsTableAdapter = New VELLENO.hsDataSetTableAdapters.itemExpireDetailsTableAdapter()
        Me.TableAdapterManager = New VELLENO.hsDataSetTableAdapters.TableAdapterManager()
        Me.ItemExpireDetailsBindingNavigator = New System.Windows.Forms.BindingNavigator(Me.components)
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
        Me.ItemExpireDetailsBindingNavigatorSaveItem = New System.Windows.Forms.ToolStripButton()
        Me.ItemExpireDetailsDataGridView = New System.Windows.Forms.DataGridView()
        Me.DataTable1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.DataTable1TableAdapter = New VELLENO.hsDataSetTableAdapters.DataTable1TableAdapter()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemExpireDetailsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ItemExpireDetailsBindingNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ItemExpireDetailsBindingNavigator.SuspendLayout()
        CType(Me.ItemExpireDetailsDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataTable1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HsDataSet
        '
        Me.HsDataSet.DataSetName = "hsDataSet"
        Me.HsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'ItemExpireDetailsBindingSource
        '
        Me.ItemExpireDetailsBindingSource.DataMember = "itemExpireDetails"
        Me.ItemExpireDetailsBindingSource.DataSource = Me.HsDataSet
        '
        'ItemExpireDetailsTableAdapter
        '
        Me.ItemExpireDetailsTableAdapter.ClearBeforeFill = True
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
        Me.TableAdapterManager.healthFacilityDetails1TableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityDetails2TableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityDetails3TableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityDetailsTableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityTableAdapter = Nothing
        Me.TableAdapterManager.healthFacilityTypeTableAdapter = Nothing
        Me.TableAdapterManager.itemDisposed1TableAdapter = Nothing
        Me.TableAdapterManager.itemDisposeDetailsTableAdapter = Nothing
        Me.TableAdapterManager.itemDisposedTableAdapter = Nothing
        Me.TableAdapterManager.itemExpireDetailsTableAdapter = Me.ItemExpireDetailsTableAdapter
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
        Me.TableAdapterManager.officeNameTableAdapter = Nothing
        Me.TableAdapterManager.openingBalance1TableAdapter = Nothing
        Me.TableAdapterManager.openingBalanceTableAdapter = Nothing
        Me.TableAdapterManager.personaldetailsTableAdapter = Nothing
        Me.TableAdapterManager.Table_1TableAdapter = Nothing
        Me.TableAdapterManager.UpdateOrder = VELLENO.hsDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'ItemExpireDetailsBindingNavigator
        '
        Me.ItemExpireDetailsBindingNavigator.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.ItemExpireDetailsBindingNavigator.BindingSource = Me.ItemExpireDetailsBindingSource
        Me.ItemExpireDetailsBindingNavigator.CountItem = Me.BindingNavigatorCountItem
        Me.ItemExpireDetailsBindingNavigator.DeleteItem = Me.BindingNavigatorDeleteItem
        Me.ItemExpireDetailsBindingNavigator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ItemExpireDetailsBindingNavigator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem, Me.ItemExpireDetailsBindingNavigatorSaveItem})
        Me.ItemExpireDetailsBindingNavigator.Location = New System.Drawing.Point(0, 398)
        Me.ItemExpireDetailsBindingNavigator.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.ItemExpireDetailsBindingNavigator.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.ItemExpireDetailsBindingNavigator.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.ItemExpireDetailsBindingNavigator.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.ItemExpireDetailsBindingNavigator.Name = "ItemExpireDetailsBindingNavigator"
        Me.ItemExpireDetailsBindingNavigator.PositionItem = Me.BindingNavigatorPositionItem
        Me.ItemExpireDetailsBindingNavigator.Size = New System.Drawing.Size(797, 25)
        Me.ItemExpireDetailsBindingNavigator.TabIndex = 0
        Me.ItemExpireDetailsBindingNavigator.Text = "BindingNavigator1"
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
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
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
        'ItemExpireDetailsBindingNavigatorSaveItem
        '
        Me.ItemExpireDetailsBindingNavigatorSaveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ItemExpireDetailsBindingNavigatorSaveItem.Image = CType(resources.GetObject("ItemExpireDetailsBindingNavigatorSaveItem.Image"), System.Drawing.Image)
        Me.ItemExpireDetailsBindingNavigatorSaveItem.Name = "ItemExpireDetailsBindingNavigatorSaveItem"
        Me.ItemExpireDetailsBindingNavigatorSaveItem.Size = New System.Drawing.Size(23, 22)
        Me.ItemExpireDetailsBindingNavigatorSaveItem.Text = "Save Data"
        '
        'ItemExpireDetailsDataGridView
        '
        Me.ItemExpireDetailsDataGridView.AutoGenerateColumns = False
        Me.ItemExpireDetailsDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ItemExpireDetailsDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        Me.ItemExpireDetailsDataGridView.DataSource = Me.ItemExpireDetailsBindingSource
        Me.ItemExpireDetailsDataGridView.Location = New System.Drawing.Point(0, 159)
        Me.ItemExpireDetailsDataGridView.Name = "ItemExpireDetailsDataGridView"
        Me.ItemExpireDetailsDataGridView.Size = New System.Drawing.Size(644, 220)
        Me.ItemExpireDetailsDataGridView.TabIndex = 2
        '
        'DataTable1BindingSource
        '
        Me.DataTable1BindingSource.DataMember = "DataTable1"
        Me.DataTable1BindingSource.DataSource = Me.HsDataSet
        '
        'DataTable1TableAdapter
        '
        Me.DataTable1TableAdapter.ClearBeforeFill = True
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "id"
        Me.DataGridViewTextBoxColumn1.HeaderText = "id"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "itemExpireId"
        Me.DataGridViewTextBoxColumn2.HeaderText = "itemExpireId"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "itemName"
        Me.DataGridViewTextBoxColumn3.DataSource = Me.DataTable1BindingSource
        Me.DataGridViewTextBoxColumn3.DisplayMember = "itemName"
        Me.DataGridViewTextBoxColumn3.HeaderText = "itemName"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn3.ValueMember = "id"
        Me.DataGridViewTextBoxColumn3.Width = 200
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "expireQty"
        Me.DataGridViewTextBoxColumn4.HeaderText = "expireQty"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        '
        'ItemExpireDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(797, 423)
        Me.Controls.Add(Me.ItemExpireDetailsDataGridView)
        Me.Controls.Add(Me.ItemExpireDetailsBindingNavigator)
        Me.Name = "ItemExpireDetails"
        Me.Text = "ItemExpireDetails"
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemExpireDetailsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ItemExpireDetailsBindingNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ItemExpireDetailsBindingNavigator.ResumeLayout(False)
        Me.ItemExpireDetailsBindingNavigator.PerformLayout()
        CType(Me.ItemExpireDetailsDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataTable1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HsDataSet As VELLENO.hsDataSet
    Friend WithEvents ItemExpireDetailsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents ItemExpireDetailsTableAdapter As VELLENO.hsDataSetTableAdapters.itemExpireDetailsTableAdapter
    Friend WithEvents TableAdapterManager As VELLENO.hsDataSetTableAdapters.TableAdapterManager
    Friend WithEvents ItemExpireDetailsBindingNavigator As System.Windows.Forms.BindingNavigator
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
    Friend WithEvents ItemExpireDetailsBindingNavigatorSaveItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents ItemExpireDetailsDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataTable1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataTable1TableAdapter As VELLENO.hsDataSetTableAdapters.DataTable1TableAdapter
End Class
End Namespace
