Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class districtRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GethealthFacilityDetails1Rows() As healthFacilityDetails1Row()
            If (Me.Table.ChildRelations("FK_healthFacilityDetails_district1") Is Nothing) Then
                Return New healthFacilityDetails1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_healthFacilityDetails_district1")),healthFacilityDetails1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GethealthFacilityDetails2Rows() As healthFacilityDetails2Row()
            If (Me.Table.ChildRelations("FK_healthFacilityDetails_district2") Is Nothing) Then
                Return New healthFacilityDetails2Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_healthFacilityDetails_district2")),healthFacilityDetails2Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GethealthFacilityDetails3Rows() As healthFacilityDetails3Row()
            If (Me.Table.ChildRelations("FK_healthFacilityDetails_district3") Is Nothing) Then
                Return New healthFacilityDetails3Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_healthFacilityDetails_district3")),healthFacilityDetails3Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_district") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_district")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_district") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_district")),magfaramRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class healthFacilityTypeRow
        Inherits Global.System.Data.DataRow
        
        Private tablehealthFacilityType As healthFacilityTypeDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablehealthFacilityType = CType(Me.Table,healthFacilityTypeDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablehealthFacilityType.idColumn),Integer)
            End Get
            Set
                Me(Me.tablehealthFacilityType.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property type() As String
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityType.typeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'type' in table 'healthFacilityType' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityType.typeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IstypeNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityType.typeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SettypeNull()
            Me(Me.tablehealthFacilityType.typeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_healthFacilityType") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_healthFacilityType")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_healthFacilityType") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_healthFacilityType")),magfaramRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class healthFacilityDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tablehealthFacilityDetails As healthFacilityDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablehealthFacilityDetails = CType(Me.Table,healthFacilityDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablehealthFacilityDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tablehealthFacilityDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districts() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails.districtsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'districts' in table 'healthFacilityDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails.districtsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityTypes() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails.healthFacilityTypesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityTypes' in table 'healthFacilityDetails' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails.healthFacilityTypesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityName() As String
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails.healthFacilityNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityName' in table 'healthFacilityDetails' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails.healthFacilityNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districtRow() As districtRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_healthFacilityDetails_district")),districtRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_healthFacilityDetails_district"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdistrictsNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails.districtsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdistrictsNull()
            Me(Me.tablehealthFacilityDetails.districtsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityTypesNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails.healthFacilityTypesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityTypesNull()
            Me(Me.tablehealthFacilityDetails.healthFacilityTypesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityNameNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails.healthFacilityNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityNameNull()
            Me(Me.tablehealthFacilityDetails.healthFacilityNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_healthFacilityDetails") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_healthFacilityDetails")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_healthFacilityDetails") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_healthFacilityDetails")),magfaramRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class groupNameRow
        Inherits Global.System.Data.DataRow
        
        Private tablegroupName As groupNameDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablegroupName = CType(Me.Table,groupNameDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablegroupName.idColumn),Integer)
            End Get
            Set
                Me(Me.tablegroupName.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupName() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupName.groupNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'groupName' in table 'groupName' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupName.groupNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsgroupNameNull() As Boolean
            Return Me.IsNull(Me.tablegroupName.groupNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetgroupNameNull()
            Me(Me.tablegroupName.groupNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetgroupDetails3Rows() As groupDetails3Row()
            If (Me.Table.ChildRelations("FK_groupDetails_groupName") Is Nothing) Then
                Return New groupDetails3Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_groupDetails_groupName")),groupDetails3Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetgroupDetails1Rows() As groupDetails1Row()
            If (Me.Table.ChildRelations("FK_groupDetails_groupName1") Is Nothing) Then
                Return New groupDetails1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_groupDetails_groupName1")),groupDetails1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetgroupDetailsRows() As groupDetailsRow()
            If (Me.Table.ChildRelations("FK_groupDetails_groupName2") Is Nothing) Then
                Return New groupDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_groupDetails_groupName2")),groupDetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class donorsRow
        Inherits Global.System.Data.DataRow
        
        Private tabledonors As donorsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tabledonors = CType(Me.Table,donorsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tabledonors.idColumn),Integer)
            End Get
            Set
                Me(Me.tabledonors.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property name() As String
            Get
                Try 
                    Return CType(Me(Me.tabledonors.nameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'name' in table 'donors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledonors.nameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property pan() As String
            Get
                Try 
                    Return CType(Me(Me.tabledonors.panColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'pan' in table 'donors' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tabledonors.panColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsnameNull() As Boolean
            Return Me.IsNull(Me.tabledonors.nameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetnameNull()
            Me(Me.tabledonors.nameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IspanNull() As Boolean
            Return Me.IsNull(Me.tabledonors.panColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetpanNull()
            Me(Me.tabledonors.panColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedRows() As itemReceivedRow()
            If (Me.Table.ChildRelations("FK_itemReceived_donors") Is Nothing) Then
                Return New itemReceivedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceived_donors")),itemReceivedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemPurchaseRows() As itemPurchaseRow()
            If (Me.Table.ChildRelations("FK_itemPurchase_donors") Is Nothing) Then
                Return New itemPurchaseRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemPurchase_donors")),itemPurchaseRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class fiscalYearRow
        Inherits Global.System.Data.DataRow
        
        Private tablefiscalYear As fiscalYearDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablefiscalYear = CType(Me.Table,fiscalYearDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Return CType(Me(Me.tablefiscalYear.yearColumn),String)
            End Get
            Set
                Me(Me.tablefiscalYear.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property currentfy() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablefiscalYear.currentfyColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'currentfy' in table 'fiscalYear' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablefiscalYear.currentfyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property closed() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablefiscalYear.closedColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'closed' in table 'fiscalYear' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablefiscalYear.closedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IscurrentfyNull() As Boolean
            Return Me.IsNull(Me.tablefiscalYear.currentfyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetcurrentfyNull()
            Me(Me.tablefiscalYear.currentfyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsclosedNull() As Boolean
            Return Me.IsNull(Me.tablefiscalYear.closedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetclosedNull()
            Me(Me.tablefiscalYear.closedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_fiscalYear") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_fiscalYear")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemDisposed1Rows() As itemDisposed1Row()
            If (Me.Table.ChildRelations("FK_itemDisposed_fiscalYear") Is Nothing) Then
                Return New itemDisposed1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemDisposed_fiscalYear")),itemDisposed1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedRows() As itemReceivedRow()
            If (Me.Table.ChildRelations("FK_itemReceived_fiscalYear") Is Nothing) Then
                Return New itemReceivedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceived_fiscalYear")),itemReceivedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemPurchaseRows() As itemPurchaseRow()
            If (Me.Table.ChildRelations("FK_itemPurchase_fiscalYear") Is Nothing) Then
                Return New itemPurchaseRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemPurchase_fiscalYear")),itemPurchaseRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemExpireRows() As itemExpireRow()
            If (Me.Table.ChildRelations("FK_itemExpire_fiscalYear") Is Nothing) Then
                Return New itemExpireRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemExpire_fiscalYear")),itemExpireRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_fiscalYear") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_fiscalYear")),magfaramRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalance1Rows() As openingBalance1Row()
            If (Me.Table.ChildRelations("FK_openingBalance_fiscalYear") Is Nothing) Then
                Return New openingBalance1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_fiscalYear")),openingBalance1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalanceRows() As openingBalanceRow()
            If (Me.Table.ChildRelations("FK_openingBalance_fiscalYear4") Is Nothing) Then
                Return New openingBalanceRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_fiscalYear4")),openingBalanceRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class fiscalYear1Row
        Inherits Global.System.Data.DataRow
        
        Private tablefiscalYear1 As fiscalYear1DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablefiscalYear1 = CType(Me.Table,fiscalYear1DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Return CType(Me(Me.tablefiscalYear1.yearColumn),String)
            End Get
            Set
                Me(Me.tablefiscalYear1.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_fiscalYear1") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_fiscalYear1")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemDisposed1Rows() As itemDisposed1Row()
            If (Me.Table.ChildRelations("FK_itemDisposed_fiscalYear1") Is Nothing) Then
                Return New itemDisposed1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemDisposed_fiscalYear1")),itemDisposed1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedRows() As itemReceivedRow()
            If (Me.Table.ChildRelations("FK_itemReceived_fiscalYear1") Is Nothing) Then
                Return New itemReceivedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceived_fiscalYear1")),itemReceivedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemPurchaseRows() As itemPurchaseRow()
            If (Me.Table.ChildRelations("FK_itemPurchase_fiscalYear1") Is Nothing) Then
                Return New itemPurchaseRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemPurchase_fiscalYear1")),itemPurchaseRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemExpireRows() As itemExpireRow()
            If (Me.Table.ChildRelations("FK_itemExpire_fiscalYear1") Is Nothing) Then
                Return New itemExpireRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemExpire_fiscalYear1")),itemExpireRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_fiscalYear1") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_fiscalYear1")),magfaramRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalance1Rows() As openingBalance1Row()
            If (Me.Table.ChildRelations("FK_openingBalance_fiscalYear1") Is Nothing) Then
                Return New openingBalance1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_fiscalYear1")),openingBalance1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalanceRows() As openingBalanceRow()
            If (Me.Table.ChildRelations("FK_openingBalance_fiscalYear5") Is Nothing) Then
                Return New openingBalanceRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_fiscalYear5")),openingBalanceRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class fiscalYear2Row
        Inherits Global.System.Data.DataRow
        
        Private tablefiscalYear2 As fiscalYear2DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablefiscalYear2 = CType(Me.Table,fiscalYear2DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Return CType(Me(Me.tablefiscalYear2.yearColumn),String)
            End Get
            Set
                Me(Me.tablefiscalYear2.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_fiscalYear2") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_fiscalYear2")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemDisposed1Rows() As itemDisposed1Row()
            If (Me.Table.ChildRelations("FK_itemDisposed_fiscalYear2") Is Nothing) Then
                Return New itemDisposed1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemDisposed_fiscalYear2")),itemDisposed1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedRows() As itemReceivedRow()
            If (Me.Table.ChildRelations("FK_itemReceived_fiscalYear2") Is Nothing) Then
                Return New itemReceivedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceived_fiscalYear2")),itemReceivedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemPurchaseRows() As itemPurchaseRow()
            If (Me.Table.ChildRelations("FK_itemPurchase_fiscalYear2") Is Nothing) Then
                Return New itemPurchaseRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemPurchase_fiscalYear2")),itemPurchaseRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemExpireRows() As itemExpireRow()
            If (Me.Table.ChildRelations("FK_itemExpire_fiscalYear2") Is Nothing) Then
                Return New itemExpireRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemExpire_fiscalYear2")),itemExpireRow())
            End If
        End Function
        
    End Class
    
End Class
End Namespace
