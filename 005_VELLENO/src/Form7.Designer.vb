Namespace VELLENO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form7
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form7))
        Me.OpeningBalance1BindingNavigator = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.OpeningBalance1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.HsDataSet = New VELLENO.hsDataSet()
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
        Me.OpeningBalance1BindingNavigatorSaveItem = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.OpeningBalance1DataGridView = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.GroupDetails1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.code = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.unit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.itemname = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OfficeNameBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.OpeningBalance1TableAdapter = New VELLENO.hsDataSetTableAdapters.openingBalance1TableAdapter()
        Me.TableAdapterManager = New VELLENO.hsDataSetTableAdapters.TableAdapterManager()
        Me.GroupDetails1TableAdapter = New VELLENO.hsDataSetTableAdapters.groupDetails1TableAdapter()
        Me.OfficeNameTableAdapter = New VELLENO.hsDataSetTableAdapters.officeNameTableAdapter()
        CType(Me.OpeningBalance1BindingNavigator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OpeningBalance1BindingNavigator.SuspendLayout()
        CType(Me.OpeningBalance1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OpeningBalance1DataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupDetails1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OfficeNameBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpeningBalance1BindingNavigator
        '
        Me.OpeningBalance1BindingNavigator.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.OpeningBalance1BindingNavigator.BindingSource = Me.OpeningBalance1BindingSource
        Me.OpeningBalance1BindingNavigator.CountItem = Me.BindingNavigatorCountItem
        Me.OpeningBalance1BindingNavigator.DeleteItem = Me.BindingNavigatorDeleteItem
        Me.OpeningBalance1BindingNavigator.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.OpeningBalance1BindingNavigator.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem, Me.OpeningBalance1BindingNavigatorSaveItem, Me.ToolStripButton1, Me.ToolStripTextBox1, Me.ToolStripLabel1})
        Me.OpeningBalance1BindingNavigator.Location = New System.Drawing.Point(0, 537)
        Me.OpeningBalance1BindingNavigator.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.OpeningBalance1BindingNavigator.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.OpeningBalance1BindingNavigator.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.OpeningBalance1BindingNavigator.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.OpeningBalance1BindingNavigator.Name = "OpeningBalance1BindingNavigator"
        Me.OpeningBalance1BindingNavigator.PositionItem = Me.BindingNavigatorPositionItem
        Me.OpeningBalance1BindingNavigator.Size = New System.Drawing.Size(784, 25)
        Me.OpeningBalance1BindingNavigator.TabIndex = 0
        Me.OpeningBalance1BindingNavigator.Text = "BindingNavigator1"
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
        'OpeningBalance1BindingSource
        '
        Me.OpeningBalance1BindingSource.DataMember = "openingBalance1"
        Me.OpeningBalance1BindingSource.DataSource = Me.HsDataSet
        '
        'HsDataSet
        '
        Me.HsDataSet.DataSetName = "hsDataSet"
        Me.HsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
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
        'OpeningBalance1BindingNavigatorSaveItem
        '
        Me.OpeningBalance1BindingNavigatorSaveItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpeningBalance1BindingNavigatorSaveItem.Image = CType(resources.GetObject("OpeningBalance1BindingNavigatorSaveItem.Image"), System.Drawing.Image)
        Me.OpeningBalance1BindingNavigatorSaveItem.Name = "OpeningBalance1BindingNavigatorSaveItem"
        Me.OpeningBalance1BindingNavigatorSaveItem.Size = New System.Drawing.Size(23, 22)
        Me.OpeningBalance1BindingNavigatorSaveItem.Text = "Save Data"
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = My.Resources.Resources.filtered
        Me.ToolStripButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(75, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(100, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(40, 22)
        Me.ToolStripLabel1.Text = "Delete"
        '
        'OpeningBalance1DataGridView
        '
        Me.OpeningBalance1DataGridView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OpeningBalance1DataGridView.AutoGenerateColumns = False
        Me.OpeningBalance1DataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.OpeningBalance1DataGridView.ColumnHeadersVisible = False
        Me.OpeningBalance1DataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3, Me.code, Me.unit, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.itemname})
        Me.OpeningBalance1DataGridView.DataSource = Me.OpeningBalance1BindingSource
        Me.OpeningBalance1DataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.OpeningBalance1DataGridView.Location = New System.Drawing.Point(0, 123)
        Me.OpeningBalance1DataGridView.Name = "OpeningBalance1DataGridView"
        Me.OpeningBalance1DataGridView.Size = New System.Drawing.Size(772, 367)
        Me.OpeningBalance1DataGridView.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "id"
        Me.DataGridViewTextBoxColumn1.HeaderText = "id"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.Visible = False
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "fiscalYear"
        Me.DataGridViewTextBoxColumn2.HeaderText = "fiscalYear"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "itemId"
        Me.DataGridViewTextBoxColumn3.DataSource = Me.GroupDetails1BindingSource
        Me.DataGridViewTextBoxColumn3.DisplayMember = "itemName"
        Me.DataGridViewTextBoxColumn3.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.DataGridViewTextBoxColumn3.HeaderText = "itemId"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTextBoxColumn3.ValueMember = "id"
        Me.DataGridViewTextBoxColumn3.Width = 250
        '
        'GroupDetails1BindingSource
        '
        Me.GroupDetails1BindingSource.DataMember = "groupDetails1"
        Me.GroupDetails1BindingSource.DataSource = Me.HsDataSet
        '
        'code
        '
        Me.code.DataPropertyName = "code"
        Me.code.HeaderText = "code"
        Me.code.Name = "code"
        Me.code.ReadOnly = True
        Me.code.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.code.Width = 80
        '
        'unit
        '
        Me.unit.DataPropertyName = "unit"
        Me.unit.HeaderText = "unit"
        Me.unit.Name = "unit"
        Me.unit.ReadOnly = True
        Me.unit.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.unit.Width = 60
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "openingBal"
        Me.DataGridViewTextBoxColumn4.HeaderText = "openingBal"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn4.Width = 120
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "rate"
        Me.DataGridViewTextBoxColumn5.HeaderText = "rate"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn5.Width = 80
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "stockBookNo"
        Me.DataGridViewTextBoxColumn6.HeaderText = "stockBookNo"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn6.Width = 110
        '
        'itemname
        '
        Me.itemname.DataPropertyName = "itemname"
        Me.itemname.HeaderText = "itemname"
        Me.itemname.Name = "itemname"
        Me.itemname.Visible = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Label5.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.OfficeNameBindingSource, "address", True))
        Me.Label5.Font = New System.Drawing.Font("Preeti", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(269, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(400, 25)
        Me.Label5.TabIndex = 22
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OfficeNameBindingSource
        '
        Me.OfficeNameBindingSource.DataMember = "officeName"
        Me.OfficeNameBindingSource.DataSource = Me.HsDataSet
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(196, 67)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 23)
        Me.Label4.TabIndex = 21
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Gray
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(28, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(170, 23)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Opening Balance For:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Label1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.OfficeNameBindingSource, "officename", True))
        Me.Label1.Font = New System.Drawing.Font("Preeti", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(269, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(400, 25)
        Me.Label1.TabIndex = 19
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Yellow
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(257, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(484, 25)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "( Note: If Opening Balance is 0, then enter 0 in the Opening Balance Column.)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Gray
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(42, 98)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(250, 25)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Item Name:"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Gray
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(293, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 25)
        Me.Label7.TabIndex = 25
        Me.Label7.Text = "Code"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Gray
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(372, 98)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 25)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Unit"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Gray
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.White
        Me.Label9.Location = New System.Drawing.Point(432, 98)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 25)
        Me.Label9.TabIndex = 27
        Me.Label9.Text = "Opening Balance"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Gray
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(552, 98)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 25)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Unit Rate"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Gray
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(632, 98)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(109, 25)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Stock Book No."
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(17, 496)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 25)
        Me.Button1.TabIndex = 30
        Me.Button1.Text = "Delete Record"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button2.Location = New System.Drawing.Point(135, 496)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 25)
        Me.Button2.TabIndex = 31
        Me.Button2.Text = "Find Record"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(257, 496)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 25)
        Me.Button3.TabIndex = 32
        Me.Button3.Text = "Preview Report"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(363, 496)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(100, 25)
        Me.Button4.TabIndex = 33
        Me.Button4.Text = "Print Report"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button5.Image = My.Resources.Resources.exitform
        Me.Button5.Location = New System.Drawing.Point(708, 496)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(64, 25)
        Me.Button5.TabIndex = 34
        Me.Button5.UseVisualStyleBackColor = True
        '
        'OpeningBalance1TableAdapter
        '
        Me.OpeningBalance1TableAdapter.ClearBeforeFill = True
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
        Me.TableAdapterManager.groupDetails1TableAdapter = Me.GroupDetails1TableAdapter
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
        Me.TableAdapterManager.officeNameTableAdapter = Me.OfficeNameTableAdapter
        Me.TableAdapterManager.openingBalance1TableAdapter = Me.OpeningBalance1TableAdapter
        Me.TableAdapterManager.openingBalanceTableAdapter = Nothing
        Me.TableAdapterManager.personaldetailsTableAdapter = Nothing
        Me.TableAdapterManager.Table_1TableAdapter = Nothing
        Me.TableAdapterManager.UpdateOrder = VELLENO.hsDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'GroupDetails1TableAdapter
        '
        Me.GroupDetails1TableAdapter.ClearBeforeFill = True
        '
        'OfficeNameTableAdapter
        '
        Me.OfficeNameTableAdapter.ClearBeforeFill = True
        '
        'Form7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OpeningBalance1DataGridView)
        Me.Controls.Add(Me.OpeningBalance1BindingNavigator)
        Me.Name = "Form7"
        Me.Text = "Opening Balance"
        CType(Me.OpeningBalance1BindingNavigator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OpeningBalance1BindingNavigator.ResumeLayout(False)
        Me.OpeningBalance1BindingNavigator.PerformLayout()
        CType(Me.OpeningBalance1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OpeningBalance1DataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupDetails1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OfficeNameBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HsDataSet As VELLENO.hsDataSet
    Friend WithEvents OpeningBalance1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents OpeningBalance1TableAdapter As VELLENO.hsDataSetTableAdapters.openingBalance1TableAdapter
    Friend WithEvents TableAdapterManager As VELLENO.hsDataSetTableAdapters.TableAdapterManager
    Friend WithEvents OpeningBalance1BindingNavigator As System.Windows.Forms.BindingNavigator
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
    Friend WithEvents OpeningBalance1BindingNavigatorSaveItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpeningBalance1DataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents GroupDetails1TableAdapter As VELLENO.hsDataSetTableAdapters.groupDetails1TableAdapter
    Friend WithEvents GroupDetails1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents OfficeNameTableAdapter As VELLENO.hsDataSetTableAdapters.officeNameTableAdapter
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OfficeNameBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents code As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents unit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents itemname As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
End Class
End Namespace
