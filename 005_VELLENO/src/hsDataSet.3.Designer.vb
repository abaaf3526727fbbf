Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemIssuedDetails() As itemIssuedDetailsDataTable
        Get
            Return Me.tableitemIssuedDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property openingBalance() As openingBalanceDataTable
        Get
            Return Me.tableopeningBalance
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property openingBalance1() As openingBalance1DataTable
        Get
            Return Me.tableopeningBalance1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property groupDetails2() As groupDetails2DataTable
        Get
            Return Me.tablegroupDetails2
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemReceived() As itemReceivedDataTable
        Get
            Return Me.tableitemReceived
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemReceivedDetails() As itemReceivedDetailsDataTable
        Get
            Return Me.tableitemReceivedDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemDisposed1() As itemDisposed1DataTable
        Get
            Return Me.tableitemDisposed1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemDisposeDetails() As itemDisposeDetailsDataTable
        Get
            Return Me.tableitemDisposeDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property backupstatus() As backupstatusDataTable
        Get
            Return Me.tablebackupstatus
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property DataTable1() As DataTable1DataTable
        Get
            Return Me.tableDataTable1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemReceivedDetails1() As itemReceivedDetails1DataTable
        Get
            Return Me.tableitemReceivedDetails1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property DataTable2() As DataTable2DataTable
        Get
            Return Me.tableDataTable2
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property currentDistrict() As currentDistrictDataTable
        Get
            Return Me.tablecurrentDistrict
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
     Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property currentDistrict1() As currentDistrict1DataTable
        Get
            Return Me.tablecurrentDistrict1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property personaldetails() As personaldetailsDataTable
        Get
            Return Me.tablepersonaldetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemIssuedPositionDetails() As itemIssuedPositionDetailsDataTable
        Get
            Return Me.tableitemIssuedPositionDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemReceivedDetails2() As itemReceivedDetails2DataTable
        Get
            Return Me.tableitemReceivedDetails2
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property groupDetails3() As groupDetails3DataTable
        Get
            Return Me.tablegroupDetails3
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemPurchase() As itemPurchaseDataTable
        Get
            Return Me.tableitemPurchase
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemPurchaseDetails() As itemPurchaseDetailsDataTable
        Get
            Return Me.tableitemPurchaseDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemExpire() As itemExpireDataTable
        Get
            Return Me.tableitemExpire
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property itemExpireDetails() As itemExpireDetailsDataTable
        Get
            Return Me.tableitemExpireDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property DataTable3() As DataTable3DataTable
        Get
            Return Me.tableDataTable3
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property magfaram() As magfaramDataTable
        Get
            Return Me.tablemagfaram
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property magfaramdetails() As magfaramdetailsDataTable
        Get
            Return Me.tablemagfaramdetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property magfaramPersonalDetails() As magfaramPersonalDetailsDataTable
        Get
            Return Me.tablemagfaramPersonalDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property month() As monthDataTable
        Get
            Return Me.tablemonth
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property month1() As month1DataTable
        Get
            Return Me.tablemonth1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
    Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Content),  _
    Global.System.ComponentModel.Browsable(false)>  _
    Public ReadOnly Property unitrate() As unitrateDataTable
        Get
            Return Me.tableunitrate
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As hsDataSet = CType(MyBase.Clone,hsDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("healthFacility")) Is Nothing) Then
                MyBase.Tables.Add(New healthFacilityDataTable(ds.Tables("healthFacility")))
            End If
            If (Not (ds.Tables("officeName")) Is Nothing) Then
                MyBase.Tables.Add(New officeNameDataTable(ds.Tables("officeName")))
            End If
            If (Not (ds.Tables("Table_1")) Is Nothing) Then
                MyBase.Tables.Add(New Table_1DataTable(ds.Tables("Table_1")))
            End If
            If (Not (ds.Tables("district")) Is Nothing) Then
                MyBase.Tables.Add(New districtDataTable(ds.Tables("district")))
            End If
            If (Not (ds.Tables("healthFacilityType")) Is Nothing) Then
                MyBase.Tables.Add(New healthFacilityTypeDataTable(ds.Tables("healthFacilityType")))
            End If
            If (Not (ds.Tables("healthFacilityDetails")) Is Nothing) Then
                MyBase.Tables.Add(New healthFacilityDetailsDataTable(ds.Tables("healthFacilityDetails")))
            End If
            If (Not (ds.Tables("groupName")) Is Nothing) Then
                MyBase.Tables.Add(New groupNameDataTable(ds.Tables("groupName")))
            End If
            If (Not (ds.Tables("donors")) Is Nothing) Then
                MyBase.Tables.Add(New donorsDataTable(ds.Tables("donors")))
            End If
            If (Not (ds.Tables("fiscalYear")) Is Nothing) Then
                MyBase.Tables.Add(New fiscalYearDataTable(ds.Tables("fiscalYear")))
            End If
            If (Not (ds.Tables("fiscalYear1")) Is Nothing) Then
                MyBase.Tables.Add(New fiscalYear1DataTable(ds.Tables("fiscalYear1")))
            End If
            If (Not (ds.Tables("fiscalYear2")) Is Nothing) Then
                MyBase.Tables.Add(New fiscalYear2DataTable(ds.Tables("fiscalYear2")))
            End If
            If (Not (ds.Tables("fiscalYear3")) Is Nothing) Then
                MyBase.Tables.Add(New fiscalYear3DataTable(ds.Tables("fiscalYear3")))
            End If
            If (Not (ds.Tables("healthFacilityDetails1")) Is Nothing) Then
                MyBase.Tables.Add(New healthFacilityDetails1DataTable(ds.Tables("healthFacilityDetails1")))
            End If
            If (Not (ds.Tables("groupDetails")) Is Nothing) Then
                MyBase.Tables.Add(New groupDetailsDataTable(ds.Tables("groupDetails")))
            End If
            If (Not (ds.Tables("groupDetails1")) Is Nothing) Then
                MyBase.Tables.Add(New groupDetails1DataTable(ds.Tables("groupDetails1")))
            End If
            If (Not (ds.Tables("itemReceivedPersonDetails")) Is Nothing) Then
                MyBase.Tables.Add(New itemReceivedPersonDetailsDataTable(ds.Tables("itemReceivedPersonDetails")))
            End If
            If (Not (ds.Tables("itemDisposed")) Is Nothing) Then
                MyBase.Tables.Add(New itemDisposedDataTable(ds.Tables("itemDisposed")))
            End If
            If (Not (ds.Tables("healthFacilityDetails2")) Is Nothing) Then
                MyBase.Tables.Add(New healthFacilityDetails2DataTable(ds.Tables("healthFacilityDetails2")))
            End If
            If (Not (ds.Tables("healthFacilityDetails3")) Is Nothing) Then
                MyBase.Tables.Add(New healthFacilityDetails3DataTable(ds.Tables("healthFacilityDetails3")))
            End If
            If (Not (ds.Tables("itemIssued")) Is Nothing) Then
                MyBase.Tables.Add(New itemIssuedDataTable(ds.Tables("itemIssued")))
            End If
            If (Not (ds.Tables("itemIssuedDetails")) Is Nothing) Then
                MyBase.Tables.Add(New itemIssuedDetailsDataTable(ds.Tables("itemIssuedDetails")))
            End If
            If (Not (ds.Tables("openingBalance")) Is Nothing) Then
                MyBase.Tables.Add(New openingBalanceDataTable(ds.Tables("openingBalance")))
            End If
            If (Not (ds.Tables("openingBalance1")) Is Nothing) Then
                MyBase.Tables.Add(New openingBalance1DataTable(ds.Tables("openingBalance1")))
            End If
            If (Not (ds.Tables("groupDetails2")) Is Nothing) Then
                MyBase.Tables.Add(New groupDetails2DataTable(ds.Tables("groupDetails2")))
            End If
            If (Not (ds.Tables("itemReceived")) Is Nothing) Then
                MyBase.Tables.Add(New itemReceivedDataTable(ds.Tables("itemReceived")))
            End If
            If (Not (ds.Tables("itemReceivedDetails")) Is Nothing) Then
                MyBase.Tables.Add(New itemReceivedDetailsDataTable(ds.Tables("itemReceivedDetails")))
            End If
            If (Not (ds.Tables("itemDisposed1")) Is Nothing) Then
                MyBase.Tables.Add(New itemDisposed1DataTable(ds.Tables("itemDisposed1")))
            End If
            If (Not (ds.Tables("itemDisposeDetails")) Is Nothing) Then
                MyBase.Tables.Add(New itemDisposeDetailsDataTable(ds.Tables("itemDisposeDetails")))
            End If
            If (Not (ds.Tables("backupstatus")) Is Nothing) Then
                MyBase.Tables.Add(New backupstatusDataTable(ds.Tables("backupstatus")))
            End If
            If (Not (ds.Tables("DataTable1")) Is Nothing) Then
                MyBase.Tables.Add(New DataTable1DataTable(ds.Tables("DataTable1")))
            End If
            If (Not (ds.Tables("itemReceivedDetails1")) Is Nothing) Then
                MyBase.Tables.Add(New itemReceivedDetails1DataTable(ds.Tables("itemReceivedDetails1")))
            End If
            If (Not (ds.Tables("DataTable2")) Is Nothing) Then
                MyBase.Tables.Add(New DataTable2DataTable(ds.Tables("DataTable2")))
            End If
            If (Not (ds.Tables("currentDistrict")) Is Nothing) Then
                MyBase.Tables.Add(New currentDistrictDataTable(ds.Tables("currentDistrict")))
            End If
            If (Not (ds.Tables("currentDistrict1")) Is Nothing) Then
                MyBase.Tables.Add(New currentDistrict1DataTable(ds.Tables("currentDistrict1")))
            End If
            If (Not (ds.Tables("personaldetails")) Is Nothing) Then
                MyBase.Tables.Add(New personaldetailsDataTable(ds.Tables("personaldetails")))
            End If
            If (Not (ds.Tables("itemIssuedPositionDetails")) Is Nothing) Then
                MyBase.Tables.Add(New itemIssuedPositionDetailsDataTable(ds.Tables("itemIssuedPositionDetails")))
            End If
            If (Not (ds.Tables("itemReceivedDetails2")) Is Nothing) Then
                MyBase.Tables.Add(New itemReceivedDetails2DataTable(ds.Tables("itemReceivedDetails2")))
            End If
            If (Not (ds.Tables("groupDetails3")) Is Nothing) Then
                MyBase.Tables.Add(New groupDetails3DataTable(ds.Tables("groupDetails3")))
            End If
            If (Not (ds.Tables("itemPurchase")) Is Nothing) Then
                MyBase.Tables.Add(New itemPurchaseDataTable(ds.Tables("itemPurchase")))
            End If
            If (Not (ds.Tables("itemPurchaseDetails")) Is Nothing) Then
                MyBase.Tables.Add(New itemPurchaseDetailsDataTable(ds.Tables("itemPurchaseDetails")))
            End If
            If (Not (ds.Tables("itemExpire")) Is Nothing) Then
                MyBase.Tables.Add(New itemExpireDataTable(ds.Tables("itemExpire")))
            End If
            If (Not (ds.Tables("itemExpireDetails")) Is Nothing) Then
                MyBase.Tables.Add(New itemExpireDetailsDataTable(ds.Tables("itemExpireDetails")))
            End If
            If (Not (ds.Tables("DataTable3")) Is Nothing) Then
                MyBase.Tables.Add(New DataTable3DataTable(ds.Tables("DataTable3")))
            End If
            If (Not (ds.Tables("magfaram")) Is Nothing) Then
                MyBase.Tables.Add(New magfaramDataTable(ds.Tables("magfaram")))
            End If
            If (Not (ds.Tables("magfaramdetails")) Is Nothing) Then
                MyBase.Tables.Add(New magfaramdetailsDataTable(ds.Tables("magfaramdetails")))
            End If
            If (Not (ds.Tables("magfaramPersonalDetails")) Is Nothing) Then
                MyBase.Tables.Add(New magfaramPersonalDetailsDataTable(ds.Tables("magfaramPersonalDetails")))
            End If
            If (Not (ds.Tables("month")) Is Nothing) Then
                MyBase.Tables.Add(New monthDataTable(ds.Tables("month")))
            End If
            If (Not (ds.Tables("month1")) Is Nothing) Then
                MyBase.Tables.Add(New month1DataTable(ds.Tables("month1")))
            End If
            If (Not (ds.Tables("unitrate")) Is Nothing) Then
                MyBase.Tables.Add(New unitrateDataTable(ds.Tables("unitrate")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
End Class
End Namespace
