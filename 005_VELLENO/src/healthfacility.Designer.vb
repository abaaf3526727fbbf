Namespace VELLENO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class healthfacility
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
    Me.Label2 = New System.Windows.Forms.Label
    Me.Label1 = New System.Windows.Forms.Label
    Me.OfficeNameBindingSource = New System.Windows.Forms.BindingSource(Me.components)
    Me.HsDataSet = New VELLENO.hsDataSet
    Me.Label3 = New System.Windows.Forms.Label
    Me.Label4 = New System.Windows.Forms.Label
    Me.Label5 = New System.Windows.Forms.Label
    Me.Label6 = New System.Windows.Forms.Label
    Me.Button1 = New System.Windows.Forms.Button
    Me.Button2 = New System.Windows.Forms.Button
    Me.ComboBox1 = New System.Windows.Forms.ComboBox
    Me.CurrentDistrict1BindingSource = New System.Windows.Forms.BindingSource(Me.components)
    Me.DistrictBindingSource = New System.Windows.Forms.BindingSource(Me.components)
    Me.ComboBox2 = New System.Windows.Forms.ComboBox
    Me.HealthFacilityTypeBindingSource = New System.Windows.Forms.BindingSource(Me.components)
    Me.OfficeNameTableAdapter = New VELLENO.hsDataSetTableAdapters.officeNameTableAdapter
    Me.Label7 = New System.Windows.Forms.Label
    Me.DistrictTableAdapter = New VELLENO.hsDataSetTableAdapters.districtTableAdapter
    Me.HealthFacilityTypeTableAdapter = New VELLENO.hsDataSetTableAdapters.healthFacilityTypeTableAdapter
    Me.TableAdapterManager = New VELLENO.hsDataSetTableAdapters.TableAdapterManager
    Me.CurrentDistrict1TableAdapter = New VELLENO.hsDataSetTableAdapters.currentDistrict1TableAdapter
    CType(Me.OfficeNameBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.CurrentDistrict1BindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.DistrictBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.HealthFacilityTypeBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Label2
    '
    Me.Label2.BackColor = System.Drawing.Color.Olive
    Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label2.ForeColor = System.Drawing.Color.White
    Me.Label2.Location = New System.Drawing.Point(8, 78)
    Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(507, 27)
    Me.Label2.TabIndex = 3
    Me.Label2.Text = "Health Facilities Information"
    Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'Label1
    '
    Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
    Me.Label1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.OfficeNameBindingSource, "officename", True))
    Me.Label1.Font = New System.Drawing.Font("Preeti", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.ForeColor = System.Drawing.Color.White
    Me.Label1.Location = New System.Drawing.Point(5, 11)
    Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(507, 27)
    Me.Label1.TabIndex = 2
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'OfficeNameBindingSource
    '
    Me.OfficeNameBindingSource.DataMember = "officeName"
    Me.OfficeNameBindingSource.DataSource = Me.HsDataSet
    '
    'HsDataSet
    '
    Me.HsDataSet.DataSetName = "hsDataSet"
    Me.HsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    '
    'Label3
    '
    Me.Label3.BackColor = System.Drawing.Color.Gray
    Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label3.ForeColor = System.Drawing.Color.White
    Me.Label3.Location = New System.Drawing.Point(11, 122)
    Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(133, 25)
    Me.Label3.TabIndex = 4
    Me.Label3.Text = "Fiscal Year:"
    Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
    '
    'Label4
    '
    Me.Label4.BackColor = System.Drawing.Color.White
    Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Label4.Location = New System.Drawing.Point(139, 122)
    Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(80, 25)
    Me.Label4.TabIndex = 5
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label5.Location = New System.Drawing.Point(155, 162)
    Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(64, 17)
    Me.Label5.TabIndex = 6
    Me.Label5.Text = "District:"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label6.Location = New System.Drawing.Point(62, 205)
    Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(157, 17)
    Me.Label6.TabIndex = 7
    Me.Label6.Text = "Health Facility Type:"
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(232, 244)
    Me.Button1.Margin = New System.Windows.Forms.Padding(4)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(164, 31)
    Me.Button1.TabIndex = 10
    Me.Button1.Text = "Health Facility Details"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.Image = My.Resources.Resources.exitform
    Me.Button2.Location = New System.Drawing.Point(400, 244)
    Me.Button2.Margin = New System.Windows.Forms.Padding(4)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(67, 31)
    Me.Button2.TabIndex = 11
    Me.Button2.UseVisualStyleBackColor = True
    '
    'ComboBox1
    '
    Me.ComboBox1.DataSource = Me.DistrictBindingSource
    Me.ComboBox1.DisplayMember = "districtName"
    Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox1.FormattingEnabled = True
    Me.ComboBox1.ItemHeight = 16
    Me.ComboBox1.Location = New System.Drawing.Point(231, 159)
    Me.ComboBox1.Margin = New System.Windows.Forms.Padding(4)
    Me.ComboBox1.Name = "ComboBox1"
    Me.ComboBox1.Size = New System.Drawing.Size(239, 24)
    Me.ComboBox1.TabIndex = 12
    Me.ComboBox1.ValueMember = "id"
    '
    'CurrentDistrict1BindingSource
    '
    Me.CurrentDistrict1BindingSource.DataMember = "currentDistrict1"
    Me.CurrentDistrict1BindingSource.DataSource = Me.HsDataSet
    '
    'DistrictBindingSource
    '
    Me.DistrictBindingSource.DataMember = "district"
    Me.DistrictBindingSource.DataSource = Me.HsDataSet
    '
    'ComboBox2
    '
    Me.ComboBox2.DataSource = Me.HealthFacilityTypeBindingSource
    Me.ComboBox2.DisplayMember = "type"
    Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBox2.FormattingEnabled = True
    Me.ComboBox2.Location = New System.Drawing.Point(231, 202)
    Me.ComboBox2.Margin = New System.Windows.Forms.Padding(4)
    Me.ComboBox2.Name = "ComboBox2"
    Me.ComboBox2.Size = New System.Drawing.Size(239, 24)
    Me.ComboBox2.TabIndex = 13
    Me.ComboBox2.ValueMember = "id"
    '
    'HealthFacilityTypeBindingSource
    '
    Me.HealthFacilityTypeBindingSource.DataMember = "healthFacilityType"
    Me.HealthFacilityTypeBindingSource.DataSource = Me.HsDataSet
    '
    'OfficeNameTableAdapter
    '
    Me.OfficeNameTableAdapter.ClearBeforeFill = True
    '
    'Label7
    '
    Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
    Me.Label7.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.OfficeNameBindingSource, "address", True))
    Me.Label7.Font = New System.Drawing.Font("Preeti", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label7.ForeColor = System.Drawing.Color.White
    Me.Label7.Location = New System.Drawing.Point(5, 38)
    Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(507, 27)
    Me.Label7.TabIndex = 14
    Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'DistrictTableAdapter
    '
    Me.DistrictTableAdapter.ClearBeforeFill = True
    '
    'HealthFacilityTypeTableAdapter
    '
    Me.HealthFacilityTypeTableAdapter.ClearBeforeFill = True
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
    Me.TableAdapterManager.healthFacilityTypeTableAdapter = Me.HealthFacilityTypeTableAdapter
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
    'healthfacility
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(525, 287)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.ComboBox2)
    Me.Controls.Add(Me.ComboBox1)
    Me.Controls.Add(Me.Button2)
    Me.Controls.Add(Me.Button1)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Controls.Add(Me.Label1)
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Margin = New System.Windows.Forms.Padding(4)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "healthfacility"
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Health Facilities Information"
    CType(Me.OfficeNameBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.CurrentDistrict1BindingSource, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.DistrictBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.HealthFacilityTypeBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label2 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label3 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label5 As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
  Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
  Friend WithEvents HsDataSet As VELLENO.hsDataSet
  Friend WithEvents OfficeNameBindingSource As System.Windows.Forms.BindingSource
  Friend WithEvents OfficeNameTableAdapter As VELLENO.hsDataSetTableAdapters.officeNameTableAdapter
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents DistrictBindingSource As System.Windows.Forms.BindingSource
  Friend WithEvents DistrictTableAdapter As VELLENO.hsDataSetTableAdapters.districtTableAdapter
  Friend WithEvents HealthFacilityTypeBindingSource As System.Windows.Forms.BindingSource
  Friend WithEvents HealthFacilityTypeTableAdapter As VELLENO.hsDataSetTableAdapters.healthFacilityTypeTableAdapter
  Friend WithEvents TableAdapterManager As VELLENO.hsDataSetTableAdapters.TableAdapterManager
  Friend WithEvents CurrentDistrict1TableAdapter As VELLENO.hsDataSetTableAdapters.currentDistrict1TableAdapter
  Friend WithEvents CurrentDistrict1BindingSource As System.Windows.Forms.BindingSource
End Class
End Namespace
