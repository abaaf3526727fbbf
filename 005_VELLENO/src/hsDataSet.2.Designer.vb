Namespace VELLENO
'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("hsDataSet"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Private tablehealthFacility As healthFacilityDataTable
    
    Private tableofficeName As officeNameDataTable
    
    Private tableTable_1 As Table_1DataTable
    
    Private tabledistrict As districtDataTable
    
    Private tablehealthFacilityType As healthFacilityTypeDataTable
    
    Private tablehealthFacilityDetails As healthFacilityDetailsDataTable
    
    Private tablegroupName As groupNameDataTable
    
    Private tabledonors As donorsDataTable
    
    Private tablefiscalYear As fiscalYearDataTable
    
    Private tablefiscalYear1 As fiscalYear1DataTable
    
    Private tablefiscalYear2 As fiscalYear2DataTable
    
    Private tablefiscalYear3 As fiscalYear3DataTable
    
    Private tablehealthFacilityDetails1 As healthFacilityDetails1DataTable
    
    Private tablegroupDetails As groupDetailsDataTable
    
    Private tablegroupDetails1 As groupDetails1DataTable
    
    Private tableitemReceivedPersonDetails As itemReceivedPersonDetailsDataTable
    
    Private tableitemDisposed As itemDisposedDataTable
    
    Private tablehealthFacilityDetails2 As healthFacilityDetails2DataTable
    
    Private tablehealthFacilityDetails3 As healthFacilityDetails3DataTable
    
    Private tableitemIssued As itemIssuedDataTable
    
    Private tableitemIssuedDetails As itemIssuedDetailsDataTable
    
    Private tableopeningBalance As openingBalanceDataTable
    
    Private tableopeningBalance1 As openingBalance1DataTable
    
    Private tablegroupDetails2 As groupDetails2DataTable
    
    Private tableitemReceived As itemReceivedDataTable
    
    Private tableitemReceivedDetails As itemReceivedDetailsDataTable
    
    Private tableitemDisposed1 As itemDisposed1DataTable
    
    Private tableitemDisposeDetails As itemDisposeDetailsDataTable
    
    Private tablebackupstatus As backupstatusDataTable
    
    Private tableDataTable1 As DataTable1DataTable
    
    Private tableitemReceivedDetails1 As itemReceivedDetails1DataTable
    
    Private tableDataTable2 As DataTable2DataTable
    
    Private tablecurrentDistrict As currentDistrictDataTable
    
    Private tablecurrentDistrict1 As currentDistrict1DataTable
    
    Private tablepersonaldetails As personaldetailsDataTable
    
    Private tableitemIssuedPositionDetails As itemIssuedPositionDetailsDataTable
    
    Private tableitemReceivedDetails2 As itemReceivedDetails2DataTable
    
    Private tablegroupDetails3 As groupDetails3DataTable
    
    Private tableitemPurchase As itemPurchaseDataTable
    
    Private tableitemPurchaseDetails As itemPurchaseDetailsDataTable
    
    Private tableitemExpire As itemExpireDataTable
    
    Private tableitemExpireDetails As itemExpireDetailsDataTable
    
    Private tableDataTable3 As DataTable3DataTable
    
    Private tablemagfaram As magfaramDataTable
    
    Private tablemagfaramdetails As magfaramdetailsDataTable
    
    Private tablemagfaramPersonalDetails As magfaramPersonalDetailsDataTable
    
    Private tablemonth As monthDataTable
    
    Private tablemonth1 As month1DataTable
    
    Private tableunitrate As unitrateDataTable
    
    Private relationFK_healthFacilityDetails_district As Global.System.Data.DataRelation
    
    Private relationFK_healthFacilityDetails_district1 As Global.System.Data.DataRelation
    
    Private relationFK_healthFacilityDetails_district2 As Global.System.Data.DataRelation
    
    Private relationFK_healthFacilityDetails_district3 As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_district As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails As Global.System.Data.DataRelation
    
    Private relationFK_itemReceivedPersonDetails_itemReceived As Global.System.Data.DataRelation
    
    Private relationFK_itemIssuedPositionDetails_itemIssued As Global.System.Data.DataRelation
    
    Private relationFK_itemIssuedDetails_itemIssued As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_fiscalYear As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_fiscalYear1 As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_fiscalYear2 As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_fiscalYear3 As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_healthFacilityDetails As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_healthFacilityDetails1 As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_healthFacilityDetails2 As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_healthFacilityDetails3 As Global.System.Data.DataRelation
    
    Private relationFK_itemIssued_healthFacilityType As Global.System.Data.DataRelation
    
    Private relationFK_itemDisposeDetails_itemDisposed As Global.System.Data.DataRelation
    
    Private relationFK_itemDisposed_fiscalYear As Global.System.Data.DataRelation
    
    Private relationFK_itemDisposed_fiscalYear1 As Global.System.Data.DataRelation
    
    Private relationFK_itemDisposed_fiscalYear2 As Global.System.Data.DataRelation
    
    Private relationFK_itemDisposed_fiscalYear3 As Global.System.Data.DataRelation
    
    Private relationFK_itemReceivedDetails_itemReceived As Global.System.Data.DataRelation
    
    Private relationFK_itemReceivedDetails_itemReceived1 As Global.System.Data.DataRelation
    
    Private relationFK_itemReceived_donors As Global.System.Data.DataRelation
    
    Private relationFK_itemReceived_fiscalYear As Global.System.Data.DataRelation
    
    Private relationFK_itemReceived_fiscalYear1 As Global.System.Data.DataRelation
    
    Private relationFK_itemReceived_fiscalYear2 As Global.System.Data.DataRelation
    
    Private relationFK_itemReceived_fiscalYear3 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails2 As Global.System.Data.DataRelation
    
    Private relationFK_groupDetails_groupName As Global.System.Data.DataRelation
    
    Private relationFK_itemPurchase_donors As Global.System.Data.DataRelation
    
    Private relationFK_itemPurchase_fiscalYear As Global.System.Data.DataRelation
    
    Private relationFK_itemPurchase_fiscalYear1 As Global.System.Data.DataRelation
    
    Private relationFK_itemPurchase_fiscalYear2 As Global.System.Data.DataRelation
    
    Private relationFK_itemPurchase_fiscalYear3 As Global.System.Data.DataRelation
    
    Private relationFK_itemExpire_fiscalYear As Global.System.Data.DataRelation
    
    Private relationFK_itemExpire_fiscalYear1 As Global.System.Data.DataRelation
    
    Private relationFK_itemExpire_fiscalYear2 As Global.System.Data.DataRelation
    
    Private relationFK_itemExpire_fiscalYear3 As Global.System.Data.DataRelation
    
    Private relationFK_itemExpireDetails_itemExpire As Global.System.Data.DataRelation
    
    Private relationFK_itemExpireDetails_openingBalance As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails4 As Global.System.Data.DataRelation
    
    Private relationFK_groupDetails_groupName1 As Global.System.Data.DataRelation
    
    Private relationFK_itemReceivedDetails_groupDetails2 As Global.System.Data.DataRelation
    
    Private relationFK_itemReceivedDetails_groupDetails3 As Global.System.Data.DataRelation
    
    Private relationFK_itemIssuedDetails_healthFacilityDetails1 As Global.System.Data.DataRelation
    
    Private relationFK_itemDisposeDetails_groupDetails1 As Global.System.Data.DataRelation
    
    Private relationFK_itemDisposeDetails_itemDisposed1 As Global.System.Data.DataRelation
    
    Private relationFK_itemPurchaseDetails_itemPurchase As Global.System.Data.DataRelation
    
    Private relationFK_itemPurchaseDetails_openingBalance As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails7 As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_district As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_fiscalYear As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_fiscalYear1 As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_fiscalYear2 As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_fiscalYear3 As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_healthFacilityDetails As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_healthFacilityDetails1 As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_healthFacilityDetails2 As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_healthFacilityDetails3 As Global.System.Data.DataRelation
    
    Private relationFK_magfaram_healthFacilityType As Global.System.Data.DataRelation
    
    Private relationFK_magfaramdetails_magfaram As Global.System.Data.DataRelation
    
    Private relationFK_magfaramdetails_openingBalance As Global.System.Data.DataRelation
    
    Private relationFK_magfaramdetails_openingBalance1 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails8 As Global.System.Data.DataRelation
    
    Private relationFK_itemPurchaseDetails_openingBalance1 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails6 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_fiscalYear3 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_fiscalYear2 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_fiscalYear1 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_fiscalYear As Global.System.Data.DataRelation
    
    Private relationFK_itemReceivedDetails_groupDetails1 As Global.System.Data.DataRelation
    
    Private relationFK_itemDisposeDetails_groupDetails As Global.System.Data.DataRelation
    
    Private relationFK_itemReceivedDetails_groupDetails As Global.System.Data.DataRelation
    
    Private relationFK_itemIssuedDetails_healthFacilityDetails As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails5 As Global.System.Data.DataRelation
    
    Private relationFK_itemExpireDetails_openingBalance1 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails3 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails1 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_fiscalYear4 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_fiscalYear5 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_fiscalYear6 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_fiscalYear7 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails9 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails10 As Global.System.Data.DataRelation
    
    Private relationFK_openingBalance_groupDetails11 As Global.System.Data.DataRelation
    
    Private relationFK_groupDetails_groupName2 As Global.System.Data.DataRelation
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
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
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property healthFacility() As healthFacilityDataTable
        Get
            Return Me.tablehealthFacility
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property officeName() As officeNameDataTable
        Get
            Return Me.tableofficeName
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property Table_1() As Table_1DataTable
        Get
            Return Me.tableTable_1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property district() As districtDataTable
        Get
            Return Me.tabledistrict
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property healthFacilityType() As healthFacilityTypeDataTable
        Get
            Return Me.tablehealthFacilityType
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property healthFacilityDetails() As healthFacilityDetailsDataTable
        Get
            Return Me.tablehealthFacilityDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property groupName() As groupNameDataTable
        Get
            Return Me.tablegroupName
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property donors() As donorsDataTable
        Get
            Return Me.tabledonors
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property fiscalYear() As fiscalYearDataTable
        Get
            Return Me.tablefiscalYear
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property fiscalYear1() As fiscalYear1DataTable
        Get
            Return Me.tablefiscalYear1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property fiscalYear2() As fiscalYear2DataTable
        Get
            Return Me.tablefiscalYear2
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property fiscalYear3() As fiscalYear3DataTable
        Get
            Return Me.tablefiscalYear3
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property healthFacilityDetails1() As healthFacilityDetails1DataTable
        Get
            Return Me.tablehealthFacilityDetails1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property groupDetails() As groupDetailsDataTable
        Get
            Return Me.tablegroupDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property groupDetails1() As groupDetails1DataTable
        Get
            Return Me.tablegroupDetails1
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property itemReceivedPersonDetails() As itemReceivedPersonDetailsDataTable
        Get
            Return Me.tableitemReceivedPersonDetails
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property itemDisposed() As itemDisposedDataTable
        Get
            Return Me.tableitemDisposed
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property healthFacilityDetails2() As healthFacilityDetails2DataTable
        Get
            Return Me.tablehealthFacilityDetails2
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property healthFacilityDetails3() As healthFacilityDetails3DataTable
        Get
            Return Me.tablehealthFacilityDetails3
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property itemIssued() As itemIssuedDataTable
        Get
            Return Me.tableitemIssued
        End Get
    End Property
    
End Class
End Namespace
