Namespace VELLENO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class officename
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
        Me.components = New System.ComponentModel.Container
        Dim OfficenameLabel As System.Windows.Forms.Label
        Me.HsDataSet = New VELLENO.hsDataSet
        Me.OfficeNameBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.OfficeNameTableAdapter = New VELLENO.hsDataSetTableAdapters.officeNameTableAdapter
        Me.TableAdapterManager = New VELLENO.hsDataSetTableAdapters.TableAdapterManager
        Me.CurrentDistrict1TableAdapter = New VELLENO.hsDataSetTableAdapters.currentDistrict1TableAdapter
        Me.DistrictTableAdapter = New VELLENO.hsDataSetTableAdapters.districtTableAdapter
        Me.OfficenameTextBox = New System.Windows.Forms.TextBox
        Me.AddressTextBox = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.DistrictBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.CurrentDistrict1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.IdTextBox = New System.Windows.Forms.TextBox
        Me.DistrictnameTextBox = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        OfficenameLabel = New System.Windows.Forms.Label
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OfficeNameBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DistrictBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CurrentDistrict1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OfficenameLabel
        '
        OfficenameLabel.AutoSize = True
        OfficenameLabel.Font = New System.Drawing.Font("Preeti", 14.0!, System.Drawing.FontStyle.Bold)
        OfficenameLabel.Location = New System.Drawing.Point(13, 152)
        OfficenameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        OfficenameLabel.Name = "OfficenameLabel"
        OfficenameLabel.Size = New System.Drawing.Size(116, 19)
        OfficenameLabel.TabIndex = 1
        OfficenameLabel.Text = "sfof{nosf] gfdM"
        '
        'HsDataSet
        '
        Me.HsDataSet.DataSetName = "hsDataSet"
        Me.HsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'OfficeNameBindingSource
        '
        Me.OfficeNameBindingSource.DataMember = "officeName"
        Me.OfficeNameBindingSource.DataSource = Me.HsDataSet
        '
        'OfficeNameTableAdapter
        '
        Me.OfficeNameTableAdapter.ClearBeforeFill = True
        '
        'TableAdapterManager
        '
        Me.TableAdapterManager.BackupDataSetBeforeUpdate = False
        Me.TableAdapterManager.backupstatusTableAdapter = Nothing
        Me.TableAdapterManager.currentDistrict1TableAdapter = Me.CurrentDistrict1TableAdapter
        Me.TableAdapterManager.currentDistrictTableAdapter = Nothing
        Me.TableAdapterManager.districtTableAdapter = Me.DistrictTableAdapter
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
        Me.TableAdapterManager.openingBalance1TableAdapter = Nothing
        Me.TableAdapterManager.openingBalanceTableAdapter = Nothing
        Me.TableAdapterManager.personaldetailsTableAdapter = Nothing
        Me.TableAdapterManager.Table_1TableAdapter = Nothing
        Me.TableAdapterManager.UpdateOrder = VELLENO.hsDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'CurrentDistrict1TableAdapter
        '
        Me.CurrentDistrict1TableAdapter.ClearBeforeFill = True
        '
        'DistrictTableAdapter
        '
        Me.DistrictTableAdapter.ClearBeforeFill = True
        '
        'OfficenameTextBox
        '
        Me.OfficenameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.OfficeNameBindingSource, "officename", True))
        Me.OfficenameTextBox.Font = New System.Drawing.Font("Preeti", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OfficenameTextBox.Location = New System.Drawing.Point(137, 152)
        Me.OfficenameTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.OfficenameTextBox.Name = "OfficenameTextBox"
        Me.OfficenameTextBox.Size = New System.Drawing.Size(300, 27)
        Me.OfficenameTextBox.TabIndex = 2
        '
        'AddressTextBox
        '
        Me.AddressTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.OfficeNameBindingSource, "address", True))
        Me.AddressTextBox.Font = New System.Drawing.Font("Preeti", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddressTextBox.Location = New System.Drawing.Point(137, 187)
        Me.AddressTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.AddressTextBox.Name = "AddressTextBox"
        Me.AddressTextBox.Size = New System.Drawing.Size(300, 27)
        Me.AddressTextBox.TabIndex = 4
        '
        'Button1
        '
        Me.Button1.Image = Global.My.Resources.Resources.exitform
        Me.Button1.Location = New System.Drawing.Point(370, 222)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(67, 25)
        Me.Button1.TabIndex = 5
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DistrictBindingSource
        '
        Me.DistrictBindingSource.DataMember = "district"
        Me.DistrictBindingSource.DataSource = Me.HsDataSet
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 20)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "District ID/Name:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(329, 105)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(108, 25)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Save"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DataSource = Me.DistrictBindingSource
        Me.ComboBox1.DisplayMember = "districtName"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(16, 73)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(421, 24)
        Me.ComboBox1.TabIndex = 6
        Me.ComboBox1.ValueMember = "id"
        '
        'CurrentDistrict1BindingSource
        '
        Me.CurrentDistrict1BindingSource.DataMember = "currentDistrict1"
        Me.CurrentDistrict1BindingSource.DataSource = Me.HsDataSet
        '
        'IdTextBox
        '
        Me.IdTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.CurrentDistrict1BindingSource, "id", True))
        Me.IdTextBox.Enabled = False
        Me.IdTextBox.Location = New System.Drawing.Point(171, 11)
        Me.IdTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.IdTextBox.Name = "IdTextBox"
        Me.IdTextBox.Size = New System.Drawing.Size(266, 23)
        Me.IdTextBox.TabIndex = 9
        '
        'DistrictnameTextBox
        '
        Me.DistrictnameTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.CurrentDistrict1BindingSource, "districtname", True))
        Me.DistrictnameTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DistrictnameTextBox.Location = New System.Drawing.Point(16, 39)
        Me.DistrictnameTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.DistrictnameTextBox.Name = "DistrictnameTextBox"
        Me.DistrictnameTextBox.Size = New System.Drawing.Size(421, 26)
        Me.DistrictnameTextBox.TabIndex = 10
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(137, 222)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(225, 25)
        Me.Button3.TabIndex = 11
        Me.Button3.Text = "Add Personal Details"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Preeti", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(77, 195)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 19)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "7]ufgfM"
        '
        'officename
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(448, 256)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.DistrictnameTextBox)
        Me.Controls.Add(Me.IdTextBox)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.AddressTextBox)
        Me.Controls.Add(OfficenameLabel)
        Me.Controls.Add(Me.OfficenameTextBox)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "officename"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Office Name"
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OfficeNameBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DistrictBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CurrentDistrict1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HsDataSet As VELLENO.hsDataSet
    Friend WithEvents OfficeNameBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents OfficeNameTableAdapter As VELLENO.hsDataSetTableAdapters.officeNameTableAdapter
    Friend WithEvents TableAdapterManager As VELLENO.hsDataSetTableAdapters.TableAdapterManager
    Friend WithEvents OfficenameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AddressTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DistrictTableAdapter As VELLENO.hsDataSetTableAdapters.districtTableAdapter
    Friend WithEvents DistrictBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents CurrentDistrict1TableAdapter As VELLENO.hsDataSetTableAdapters.currentDistrict1TableAdapter
    Friend WithEvents CurrentDistrict1BindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents IdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DistrictnameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
