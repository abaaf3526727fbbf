Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class personaldetailsRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablepersonaldetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tablepersonaldetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property field1() As String
            Get
                Try 
                    Return CType(Me(Me.tablepersonaldetails.field1Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'field1' in table 'personaldetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablepersonaldetails.field1Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property field2() As String
            Get
                Try 
                    Return CType(Me(Me.tablepersonaldetails.field2Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'field2' in table 'personaldetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablepersonaldetails.field2Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property field3() As String
            Get
                Try 
                    Return CType(Me(Me.tablepersonaldetails.field3Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'field3' in table 'personaldetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablepersonaldetails.field3Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property field4() As String
            Get
                Try 
                    Return CType(Me(Me.tablepersonaldetails.field4Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'field4' in table 'personaldetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablepersonaldetails.field4Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property field5() As String
            Get
                Try 
                    Return CType(Me(Me.tablepersonaldetails.field5Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'field5' in table 'personaldetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablepersonaldetails.field5Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property field6() As String
            Get
                Try 
                    Return CType(Me(Me.tablepersonaldetails.field6Column),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'field6' in table 'personaldetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablepersonaldetails.field6Column) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property dates() As String
            Get
                Try 
                    Return CType(Me(Me.tablepersonaldetails.datesColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'dates' in table 'personaldetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablepersonaldetails.datesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfield1Null() As Boolean
            Return Me.IsNull(Me.tablepersonaldetails.field1Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfield1Null()
            Me(Me.tablepersonaldetails.field1Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfield2Null() As Boolean
            Return Me.IsNull(Me.tablepersonaldetails.field2Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfield2Null()
            Me(Me.tablepersonaldetails.field2Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfield3Null() As Boolean
            Return Me.IsNull(Me.tablepersonaldetails.field3Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfield3Null()
            Me(Me.tablepersonaldetails.field3Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfield4Null() As Boolean
            Return Me.IsNull(Me.tablepersonaldetails.field4Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfield4Null()
            Me(Me.tablepersonaldetails.field4Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfield5Null() As Boolean
            Return Me.IsNull(Me.tablepersonaldetails.field5Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfield5Null()
            Me(Me.tablepersonaldetails.field5Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isfield6Null() As Boolean
            Return Me.IsNull(Me.tablepersonaldetails.field6Column)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setfield6Null()
            Me(Me.tablepersonaldetails.field6Column) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdatesNull() As Boolean
            Return Me.IsNull(Me.tablepersonaldetails.datesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdatesNull()
            Me(Me.tablepersonaldetails.datesColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemIssuedPositionDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemIssuedPositionDetails As itemIssuedPositionDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemIssuedPositionDetails = CType(Me.Table,itemIssuedPositionDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemIssuedPositionDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemIssuedPositionDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemIssuedId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedPositionDetails.itemIssuedIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemIssuedId' in table 'itemIssuedPositionDetails' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedPositionDetails.itemIssuedIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property receiverName() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedPositionDetails.receiverNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'receiverName' in table 'itemIssuedPositionDetails' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedPositionDetails.receiverNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property receiverPost() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedPositionDetails.receiverPostColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'receiverPost' in table 'itemIssuedPositionDetails' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedPositionDetails.receiverPostColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemIssuedRow() As itemIssuedRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssuedPositionDetails_itemIssued")),itemIssuedRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssuedPositionDetails_itemIssued"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIssuedIdNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedPositionDetails.itemIssuedIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIssuedIdNull()
            Me(Me.tableitemIssuedPositionDetails.itemIssuedIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsreceiverNameNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedPositionDetails.receiverNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetreceiverNameNull()
            Me(Me.tableitemIssuedPositionDetails.receiverNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsreceiverPostNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedPositionDetails.receiverPostColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetreceiverPostNull()
            Me(Me.tableitemIssuedPositionDetails.receiverPostColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemReceivedDetails2Row
        Inherits Global.System.Data.DataRow
        
        Private tableitemReceivedDetails2 As itemReceivedDetails2DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemReceivedDetails2 = CType(Me.Table,itemReceivedDetails2DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unitRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails2.unitRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unitRate' in table 'itemReceivedDetails2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails2.unitRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitRateNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails2.unitRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitRateNull()
            Me(Me.tableitemReceivedDetails2.unitRateColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class groupDetails3Row
        Inherits Global.System.Data.DataRow
        
        Private tablegroupDetails3 As groupDetails3DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablegroupDetails3 = CType(Me.Table,groupDetails3DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablegroupDetails3.idColumn),Integer)
            End Get
            Set
                Me(Me.tablegroupDetails3.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemId() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.itemIdColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemId' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.itemIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lmisSN() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.lmisSNColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'lmisSN' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.lmisSNColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.groupIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'groupId' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.groupIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.itemNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property refNo() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.refNoColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'refNo' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.refNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property lmisItem() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.lmisItemColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'lmisItem' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.lmisItemColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemEdit() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.itemEditColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemEdit' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.itemEditColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property sn() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails3.snColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'sn' in table 'groupDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails3.snColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupNameRow() As groupNameRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_groupDetails_groupName")),groupNameRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_groupDetails_groupName"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIdNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.itemIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIdNull()
            Me(Me.tablegroupDetails3.itemIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IslmisSNNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.lmisSNColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetlmisSNNull()
            Me(Me.tablegroupDetails3.lmisSNColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsgroupIdNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.groupIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetgroupIdNull()
            Me(Me.tablegroupDetails3.groupIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tablegroupDetails3.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.unitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitNull()
            Me(Me.tablegroupDetails3.unitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsrefNoNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.refNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetrefNoNull()
            Me(Me.tablegroupDetails3.refNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IslmisItemNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.lmisItemColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetlmisItemNull()
            Me(Me.tablegroupDetails3.lmisItemColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemEditNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.itemEditColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemEditNull()
            Me(Me.tablegroupDetails3.itemEditColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IssnNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails3.snColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetsnNull()
            Me(Me.tablegroupDetails3.snColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalanceRows() As openingBalanceRow()
            If (Me.Table.ChildRelations("FK_openingBalance_groupDetails2") Is Nothing) Then
                Return New openingBalanceRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_groupDetails2")),openingBalanceRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalance1Rows() As openingBalance1Row()
            If (Me.Table.ChildRelations("FK_openingBalance_groupDetails3") Is Nothing) Then
                Return New openingBalance1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_groupDetails3")),openingBalance1Row())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class itemPurchaseRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemPurchase As itemPurchaseDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemPurchase = CType(Me.Table,itemPurchaseDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemPurchase.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemPurchase.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property doNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchase.doNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'doNo' in table 'itemPurchase' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchase.doNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property month() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchase.monthColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'month' in table 'itemPurchase' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchase.monthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property day() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchase.dayColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'day' in table 'itemPurchase' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchase.dayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property donor() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchase.donorColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'donor' in table 'itemPurchase' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchase.donorColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property purchaseNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchase.purchaseNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'purchaseNo' in table 'itemPurchase' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchase.purchaseNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalyear() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchase.fiscalyearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalyear' in table 'itemPurchase' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchase.fiscalyearColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
End Namespace
