Namespace VELLENO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class personal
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
        Dim Field1Label As System.Windows.Forms.Label
        Dim Field3Label As System.Windows.Forms.Label
        Dim Field5Label As System.Windows.Forms.Label
        Dim Label1 As System.Windows.Forms.Label
        Dim Label2 As System.Windows.Forms.Label
        Dim Label3 As System.Windows.Forms.Label
        Me.HsDataSet = New VELLENO.hsDataSet
        Me.PersonaldetailsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.PersonaldetailsTableAdapter = New VELLENO.hsDataSetTableAdapters.personaldetailsTableAdapter
        Me.TableAdapterManager = New VELLENO.hsDataSetTableAdapters.TableAdapterManager
        Me.IdTextBox = New System.Windows.Forms.TextBox
        Me.Field1TextBox = New System.Windows.Forms.TextBox
        Me.Field2TextBox = New System.Windows.Forms.TextBox
        Me.Field3TextBox = New System.Windows.Forms.TextBox
        Me.Field4TextBox = New System.Windows.Forms.TextBox
        Me.Field5TextBox = New System.Windows.Forms.TextBox
        Me.Field6TextBox = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Field1Label = New System.Windows.Forms.Label
        Field3Label = New System.Windows.Forms.Label
        Field5Label = New System.Windows.Forms.Label
        Label1 = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Label3 = New System.Windows.Forms.Label
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PersonaldetailsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Field1Label
        '
        Field1Label.AutoSize = True
        Field1Label.Font = New System.Drawing.Font("Preeti", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Field1Label.Location = New System.Drawing.Point(15, 52)
        Field1Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Field1Label.Name = "Field1Label"
        Field1Label.Size = New System.Drawing.Size(112, 19)
        Field1Label.TabIndex = 3
        Field1Label.Text = "sfof{no k|d'v M"
        '
        'Field3Label
        '
        Field3Label.AutoSize = True
        Field3Label.Font = New System.Drawing.Font("Preeti", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Field3Label.Location = New System.Drawing.Point(29, 84)
        Field3Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Field3Label.Name = "Field3Label"
        Field3Label.Size = New System.Drawing.Size(93, 19)
        Field3Label.TabIndex = 7
        Field3Label.Text = "zfvf k|d'v M"
        '
        'Field5Label
        '
        Field5Label.AutoSize = True
        Field5Label.Font = New System.Drawing.Font("Preeti", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Field5Label.Location = New System.Drawing.Point(48, 116)
        Field5Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Field5Label.Name = "Field5Label"
        Field5Label.Size = New System.Drawing.Size(79, 19)
        Field5Label.TabIndex = 11
        Field5Label.Text = "kmfF6jfnf M"
        AddHandler Field5Label.Click, AddressOf Me.Field5Label_Click
        '
        'Label1
        '
        Label1.AutoSize = True
        Label1.Font = New System.Drawing.Font("Preeti", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label1.Location = New System.Drawing.Point(48, -6)
        Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(37, 15)
        Label1.TabIndex = 18
        Label1.Text = "ldlt M"
        Label1.Visible = False
        '
        'Label2
        '
        Label2.AutoSize = True
        Label2.Font = New System.Drawing.Font("Preeti", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label2.Location = New System.Drawing.Point(124, 25)
        Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(64, 19)
        Label2.TabIndex = 19
        Label2.Text = "gfd y/M"
        AddHandler Label2.Click, AddressOf Me.Label2_Click
        '
        'Label3
        '
        Label3.AutoSize = True
        Label3.Font = New System.Drawing.Font("Preeti", 14.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label3.Location = New System.Drawing.Point(392, 25)
        Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Label3.Name = "Label3"
        Label3.Size = New System.Drawing.Size(39, 19)
        Label3.TabIndex = 20
        Label3.Text = "bhf{M"
        '
        'HsDataSet
        '
        Me.HsDataSet.DataSetName = "hsDataSet"
        Me.HsDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'PersonaldetailsBindingSource
        '
        Me.PersonaldetailsBindingSource.DataMember = "personaldetails"
        Me.PersonaldetailsBindingSource.DataSource = Me.HsDataSet
        '
        'PersonaldetailsTableAdapter
        '
        Me.PersonaldetailsTableAdapter.ClearBeforeFill = True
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
        Me.TableAdapterManager.personaldetailsTableAdapter = Me.PersonaldetailsTableAdapter
        Me.TableAdapterManager.Table_1TableAdapter = Nothing
        Me.TableAdapterManager.UpdateOrder = VELLENO.hsDataSetTableAdapters.TableAdapterManager.UpdateOrderOption.InsertUpdateDelete
        '
        'IdTextBox
        '
        Me.IdTextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PersonaldetailsBindingSource, "id", True))
        Me.IdTextBox.Location = New System.Drawing.Point(368, -6)
        Me.IdTextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.IdTextBox.Name = "IdTextBox"
        Me.IdTextBox.Size = New System.Drawing.Size(132, 23)
        Me.IdTextBox.TabIndex = 2
        Me.IdTextBox.Visible = False
        '
        'Field1TextBox
        '
        Me.Field1TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PersonaldetailsBindingSource, "field1", True))
        Me.Field1TextBox.Location = New System.Drawing.Point(128, 48)
        Me.Field1TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Field1TextBox.Name = "Field1TextBox"
        Me.Field1TextBox.Size = New System.Drawing.Size(256, 23)
        Me.Field1TextBox.TabIndex = 4
        '
        'Field2TextBox
        '
        Me.Field2TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PersonaldetailsBindingSource, "field2", True))
        Me.Field2TextBox.Location = New System.Drawing.Point(392, 48)
        Me.Field2TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Field2TextBox.Name = "Field2TextBox"
        Me.Field2TextBox.Size = New System.Drawing.Size(260, 23)
        Me.Field2TextBox.TabIndex = 6
        '
        'Field3TextBox
        '
        Me.Field3TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PersonaldetailsBindingSource, "field3", True))
        Me.Field3TextBox.Location = New System.Drawing.Point(128, 80)
        Me.Field3TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Field3TextBox.Name = "Field3TextBox"
        Me.Field3TextBox.Size = New System.Drawing.Size(256, 23)
        Me.Field3TextBox.TabIndex = 8
        '
        'Field4TextBox
        '
        Me.Field4TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PersonaldetailsBindingSource, "field4", True))
        Me.Field4TextBox.Location = New System.Drawing.Point(392, 79)
        Me.Field4TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Field4TextBox.Name = "Field4TextBox"
        Me.Field4TextBox.Size = New System.Drawing.Size(260, 23)
        Me.Field4TextBox.TabIndex = 10
        '
        'Field5TextBox
        '
        Me.Field5TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PersonaldetailsBindingSource, "field5", True))
        Me.Field5TextBox.Location = New System.Drawing.Point(128, 112)
        Me.Field5TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Field5TextBox.Name = "Field5TextBox"
        Me.Field5TextBox.Size = New System.Drawing.Size(256, 23)
        Me.Field5TextBox.TabIndex = 12
        '
        'Field6TextBox
        '
        Me.Field6TextBox.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PersonaldetailsBindingSource, "field6", True))
        Me.Field6TextBox.Location = New System.Drawing.Point(392, 112)
        Me.Field6TextBox.Margin = New System.Windows.Forms.Padding(4)
        Me.Field6TextBox.Name = "Field6TextBox"
        Me.Field6TextBox.Size = New System.Drawing.Size(260, 23)
        Me.Field6TextBox.TabIndex = 14
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(431, 143)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(133, 25)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Save"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.exitform
        Me.Button2.Location = New System.Drawing.Point(572, 143)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 25)
        Me.Button2.TabIndex = 16
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.PersonaldetailsBindingSource, "dates", True))
        Me.TextBox1.Location = New System.Drawing.Point(93, -6)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(256, 23)
        Me.TextBox1.TabIndex = 17
        Me.TextBox1.Visible = False
        '
        'personal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(664, 189)
        Me.Controls.Add(Label3)
        Me.Controls.Add(Label2)
        Me.Controls.Add(Label1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.IdTextBox)
        Me.Controls.Add(Field1Label)
        Me.Controls.Add(Me.Field1TextBox)
        Me.Controls.Add(Me.Field2TextBox)
        Me.Controls.Add(Field3Label)
        Me.Controls.Add(Me.Field3TextBox)
        Me.Controls.Add(Me.Field4TextBox)
        Me.Controls.Add(Field5Label)
        Me.Controls.Add(Me.Field5TextBox)
        Me.Controls.Add(Me.Field6TextBox)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "personal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Personal Details"
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PersonaldetailsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HsDataSet As VELLENO.hsDataSet
    Friend WithEvents PersonaldetailsBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents PersonaldetailsTableAdapter As VELLENO.hsDataSetTableAdapters.personaldetailsTableAdapter
    Friend WithEvents TableAdapterManager As VELLENO.hsDataSetTableAdapters.TableAdapterManager
    Friend WithEvents IdTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Field1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Field2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Field3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Field4TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Field5TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Field6TextBox As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
End Class
End Namespace
