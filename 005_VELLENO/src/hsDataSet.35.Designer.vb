Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class fiscalYear2Row
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_fiscalYear2") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_fiscalYear2")),magfaramRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalance1Rows() As openingBalance1Row()
            If (Me.Table.ChildRelations("FK_openingBalance_fiscalYear2") Is Nothing) Then
                Return New openingBalance1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_fiscalYear2")),openingBalance1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalanceRows() As openingBalanceRow()
            If (Me.Table.ChildRelations("FK_openingBalance_fiscalYear6") Is Nothing) Then
                Return New openingBalanceRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_fiscalYear6")),openingBalanceRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class fiscalYear3Row
        Inherits Global.System.Data.DataRow
        
        Private tablefiscalYear3 As fiscalYear3DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablefiscalYear3 = CType(Me.Table,fiscalYear3DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Return CType(Me(Me.tablefiscalYear3.yearColumn),String)
            End Get
            Set
                Me(Me.tablefiscalYear3.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_fiscalYear3") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_fiscalYear3")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemDisposed1Rows() As itemDisposed1Row()
            If (Me.Table.ChildRelations("FK_itemDisposed_fiscalYear3") Is Nothing) Then
                Return New itemDisposed1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemDisposed_fiscalYear3")),itemDisposed1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedRows() As itemReceivedRow()
            If (Me.Table.ChildRelations("FK_itemReceived_fiscalYear3") Is Nothing) Then
                Return New itemReceivedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceived_fiscalYear3")),itemReceivedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemPurchaseRows() As itemPurchaseRow()
            If (Me.Table.ChildRelations("FK_itemPurchase_fiscalYear3") Is Nothing) Then
                Return New itemPurchaseRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemPurchase_fiscalYear3")),itemPurchaseRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemExpireRows() As itemExpireRow()
            If (Me.Table.ChildRelations("FK_itemExpire_fiscalYear3") Is Nothing) Then
                Return New itemExpireRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemExpire_fiscalYear3")),itemExpireRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_fiscalYear3") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_fiscalYear3")),magfaramRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalance1Rows() As openingBalance1Row()
            If (Me.Table.ChildRelations("FK_openingBalance_fiscalYear3") Is Nothing) Then
                Return New openingBalance1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_fiscalYear3")),openingBalance1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalanceRows() As openingBalanceRow()
            If (Me.Table.ChildRelations("FK_openingBalance_fiscalYear7") Is Nothing) Then
                Return New openingBalanceRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_fiscalYear7")),openingBalanceRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class healthFacilityDetails1Row
        Inherits Global.System.Data.DataRow
        
        Private tablehealthFacilityDetails1 As healthFacilityDetails1DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablehealthFacilityDetails1 = CType(Me.Table,healthFacilityDetails1DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablehealthFacilityDetails1.idColumn),Integer)
            End Get
            Set
                Me(Me.tablehealthFacilityDetails1.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districts() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails1.districtsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'districts' in table 'healthFacilityDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails1.districtsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityTypes() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails1.healthFacilityTypesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityTypes' in table 'healthFacilityDetails1' is DBNull."& _ 
                            "", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails1.healthFacilityTypesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityName() As String
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails1.healthFacilityNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityName' in table 'healthFacilityDetails1' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails1.healthFacilityNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districtRow() As districtRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_healthFacilityDetails_district1")),districtRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_healthFacilityDetails_district1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdistrictsNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails1.districtsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdistrictsNull()
            Me(Me.tablehealthFacilityDetails1.districtsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityTypesNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails1.healthFacilityTypesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityTypesNull()
            Me(Me.tablehealthFacilityDetails1.healthFacilityTypesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityNameNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails1.healthFacilityNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityNameNull()
            Me(Me.tablehealthFacilityDetails1.healthFacilityNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_healthFacilityDetails1") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_healthFacilityDetails1")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_healthFacilityDetails1") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_healthFacilityDetails1")),magfaramRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class groupDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tablegroupDetails As groupDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablegroupDetails = CType(Me.Table,groupDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablegroupDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tablegroupDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemId() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails.itemIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemId' in table 'groupDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails.itemIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lmisSN() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails.lmisSNColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'lmisSN' in table 'groupDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails.lmisSNColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails.groupIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'groupId' in table 'groupDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails.groupIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails.itemNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'groupDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'groupDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property refNo() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails.refNoColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'refNo' in table 'groupDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails.refNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lmisItem() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails.lmisItemColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'lmisItem' in table 'groupDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails.lmisItemColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemEdit() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails.itemEditColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemEdit' in table 'groupDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails.itemEditColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupNameRow() As groupNameRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_groupDetails_groupName2")),groupNameRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_groupDetails_groupName2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIdNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails.itemIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIdNull()
            Me(Me.tablegroupDetails.itemIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IslmisSNNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails.lmisSNColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetlmisSNNull()
            Me(Me.tablegroupDetails.lmisSNColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsgroupIdNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails.groupIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetgroupIdNull()
            Me(Me.tablegroupDetails.groupIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tablegroupDetails.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails.unitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitNull()
            Me(Me.tablegroupDetails.unitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsrefNoNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails.refNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetrefNoNull()
            Me(Me.tablegroupDetails.refNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IslmisItemNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails.lmisItemColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetlmisItemNull()
            Me(Me.tablegroupDetails.lmisItemColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemEditNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails.itemEditColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemEditNull()
            Me(Me.tablegroupDetails.itemEditColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalance1Rows() As openingBalance1Row()
            If (Me.Table.ChildRelations("FK_openingBalance_groupDetails6") Is Nothing) Then
                Return New openingBalance1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_groupDetails6")),openingBalance1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalanceRows() As openingBalanceRow()
            If (Me.Table.ChildRelations("FK_openingBalance_groupDetails9") Is Nothing) Then
                Return New openingBalanceRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_groupDetails9")),openingBalanceRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class groupDetails1Row
        Inherits Global.System.Data.DataRow
        
        Private tablegroupDetails1 As groupDetails1DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablegroupDetails1 = CType(Me.Table,groupDetails1DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablegroupDetails1.idColumn),Integer)
            End Get
            Set
                Me(Me.tablegroupDetails1.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemId() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.itemIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemId' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.itemIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lmisSN() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.lmisSNColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'lmisSN' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.lmisSNColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.groupIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'groupId' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.groupIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.itemNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property refNo() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.refNoColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'refNo' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.refNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lmisItem() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.lmisItemColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'lmisItem' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.lmisItemColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemEdit() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.itemEditColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemEdit' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.itemEditColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property sn() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails1.snColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sn' in table 'groupDetails1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails1.snColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupNameRow() As groupNameRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_groupDetails_groupName1")),groupNameRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_groupDetails_groupName1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIdNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.itemIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIdNull()
            Me(Me.tablegroupDetails1.itemIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IslmisSNNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.lmisSNColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetlmisSNNull()
            Me(Me.tablegroupDetails1.lmisSNColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsgroupIdNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.groupIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetgroupIdNull()
            Me(Me.tablegroupDetails1.groupIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tablegroupDetails1.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.unitColumn)
        End Function
        
    End Class
    
End Class
End Namespace
