Namespace VELLENO
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class groupitems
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(groupitems))
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.OfficeNameBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.HsDataSet = New VELLENO.hsDataSet
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.GroupNameBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.OfficeNameTableAdapter = New VELLENO.hsDataSetTableAdapters.officeNameTableAdapter
        Me.GroupNameTableAdapter = New VELLENO.hsDataSetTableAdapters.groupNameTableAdapter
        CType(Me.OfficeNameBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupNameBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Olive
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(6, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(380, 22)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Health Commodities Information"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.White
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(104, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(60, 20)
        Me.Label4.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Gray
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(6, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 20)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Fiscal Year:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Label1.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.OfficeNameBindingSource, "officename", True))
        Me.Label1.Font = New System.Drawing.Font("Preeti", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(380, 22)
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
        'ComboBox1
        '
        Me.ComboBox1.DataSource = Me.GroupNameBindingSource
        Me.ComboBox1.DisplayMember = "groupName"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(114, 159)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(272, 24)
        Me.ComboBox1.TabIndex = 14
        Me.ComboBox1.ValueMember = "id"
        '
        'GroupNameBindingSource
        '
        Me.GroupNameBindingSource.DataMember = "groupName"
        Me.GroupNameBindingSource.DataSource = Me.HsDataSet
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(-3, 161)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 17)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Program Name:"
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(114, 189)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(212, 25)
        Me.Button1.TabIndex = 15
        Me.Button1.Text = "Health Commodities Details"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = My.Resources.Resources.exitform
        Me.Button2.Location = New System.Drawing.Point(332, 189)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(50, 25)
        Me.Button2.TabIndex = 16
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.Label6.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.OfficeNameBindingSource, "address", True))
        Me.Label6.Font = New System.Drawing.Font("Preeti", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(6, 31)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(380, 22)
        Me.Label6.TabIndex = 17
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OfficeNameTableAdapter
        '
        Me.OfficeNameTableAdapter.ClearBeforeFill = True
        '
        'GroupNameTableAdapter
        '
        Me.GroupNameTableAdapter.ClearBeforeFill = True
        '
        'groupitems
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(394, 236)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(410, 274)
        Me.MinimumSize = New System.Drawing.Size(410, 274)
        Me.Name = "groupitems"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Health Commodities Information"
        CType(Me.OfficeNameBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupNameBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents HsDataSet As VELLENO.hsDataSet
    Friend WithEvents OfficeNameBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents OfficeNameTableAdapter As VELLENO.hsDataSetTableAdapters.officeNameTableAdapter
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupNameBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents GroupNameTableAdapter As VELLENO.hsDataSetTableAdapters.groupNameTableAdapter
End Class
End Namespace
