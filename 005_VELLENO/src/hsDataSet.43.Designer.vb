Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class itemPurchaseRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchase.yearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'year' in table 'itemPurchase' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchase.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property donorsRow() As donorsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemPurchase_donors")),donorsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemPurchase_donors"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYearRow() As fiscalYearRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemPurchase_fiscalYear")),fiscalYearRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemPurchase_fiscalYear"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear1Row() As fiscalYear1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemPurchase_fiscalYear1")),fiscalYear1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemPurchase_fiscalYear1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear2Row() As fiscalYear2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemPurchase_fiscalYear2")),fiscalYear2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemPurchase_fiscalYear2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear3Row() As fiscalYear3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemPurchase_fiscalYear3")),fiscalYear3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemPurchase_fiscalYear3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdoNoNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchase.doNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdoNoNull()
            Me(Me.tableitemPurchase.doNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsmonthNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchase.monthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetmonthNull()
            Me(Me.tableitemPurchase.monthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdayNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchase.dayColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdayNull()
            Me(Me.tableitemPurchase.dayColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdonorNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchase.donorColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdonorNull()
            Me(Me.tableitemPurchase.donorColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IspurchaseNoNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchase.purchaseNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetpurchaseNoNull()
            Me(Me.tableitemPurchase.purchaseNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalyearNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchase.fiscalyearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalyearNull()
            Me(Me.tableitemPurchase.fiscalyearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsyearNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchase.yearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetyearNull()
            Me(Me.tableitemPurchase.yearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemPurchaseDetailsRows() As itemPurchaseDetailsRow()
            If (Me.Table.ChildRelations("FK_itemPurchaseDetails_itemPurchase") Is Nothing) Then
                Return New itemPurchaseDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemPurchaseDetails_itemPurchase")),itemPurchaseDetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemPurchaseDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemPurchaseDetails As itemPurchaseDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemPurchaseDetails = CType(Me.Table,itemPurchaseDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemPurchaseDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemPurchaseId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.itemPurchaseIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemPurchaseId' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.itemPurchaseIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.itemNameColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property bugetNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.bugetNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'bugetNo' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.bugetNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property specification() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.specificationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'specification' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.specificationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property purchaseQty() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.purchaseQtyColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'purchaseQty' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.purchaseQtyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unitRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.unitRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unitRate' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.unitRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property total() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.totalColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'total' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.totalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property remark() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.remarkColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'remark' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.remarkColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property items() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemPurchaseDetails.itemsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'items' in table 'itemPurchaseDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemPurchaseDetails.itemsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemPurchaseRow() As itemPurchaseRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemPurchaseDetails_itemPurchase")),itemPurchaseRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemPurchaseDetails_itemPurchase"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalanceRow() As openingBalanceRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemPurchaseDetails_openingBalance")),openingBalanceRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemPurchaseDetails_openingBalance"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalance1Row() As openingBalance1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemPurchaseDetails_openingBalance1")),openingBalance1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemPurchaseDetails_openingBalance1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemPurchaseIdNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.itemPurchaseIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemPurchaseIdNull()
            Me(Me.tableitemPurchaseDetails.itemPurchaseIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tableitemPurchaseDetails.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsbugetNoNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.bugetNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetbugetNoNull()
            Me(Me.tableitemPurchaseDetails.bugetNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsspecificationNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.specificationColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetspecificationNull()
            Me(Me.tableitemPurchaseDetails.specificationColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IspurchaseQtyNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.purchaseQtyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetpurchaseQtyNull()
            Me(Me.tableitemPurchaseDetails.purchaseQtyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.unitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitNull()
            Me(Me.tableitemPurchaseDetails.unitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitRateNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.unitRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitRateNull()
            Me(Me.tableitemPurchaseDetails.unitRateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IstotalNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.totalColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SettotalNull()
            Me(Me.tableitemPurchaseDetails.totalColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsremarkNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.remarkColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetremarkNull()
            Me(Me.tableitemPurchaseDetails.remarkColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemsNull() As Boolean
            Return Me.IsNull(Me.tableitemPurchaseDetails.itemsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemsNull()
            Me(Me.tableitemPurchaseDetails.itemsColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemExpireRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemExpire As itemExpireDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemExpire = CType(Me.Table,itemExpireDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemExpire.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemExpire.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemExpire.yearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'year' in table 'itemExpire' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemExpire.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property month() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemExpire.monthColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'month' in table 'itemExpire' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemExpire.monthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property day() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemExpire.dayColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'day' in table 'itemExpire' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemExpire.dayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalyear() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemExpire.fiscalyearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalyear' in table 'itemExpire' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemExpire.fiscalyearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYearRow() As fiscalYearRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemExpire_fiscalYear")),fiscalYearRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemExpire_fiscalYear"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear1Row() As fiscalYear1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemExpire_fiscalYear1")),fiscalYear1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemExpire_fiscalYear1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear2Row() As fiscalYear2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemExpire_fiscalYear2")),fiscalYear2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemExpire_fiscalYear2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear3Row() As fiscalYear3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemExpire_fiscalYear3")),fiscalYear3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemExpire_fiscalYear3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsyearNull() As Boolean
            Return Me.IsNull(Me.tableitemExpire.yearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetyearNull()
            Me(Me.tableitemExpire.yearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsmonthNull() As Boolean
            Return Me.IsNull(Me.tableitemExpire.monthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetmonthNull()
            Me(Me.tableitemExpire.monthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdayNull() As Boolean
            Return Me.IsNull(Me.tableitemExpire.dayColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdayNull()
            Me(Me.tableitemExpire.dayColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalyearNull() As Boolean
            Return Me.IsNull(Me.tableitemExpire.fiscalyearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalyearNull()
            Me(Me.tableitemExpire.fiscalyearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemExpireDetailsRows() As itemExpireDetailsRow()
            If (Me.Table.ChildRelations("FK_itemExpireDetails_itemExpire") Is Nothing) Then
                Return New itemExpireDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemExpireDetails_itemExpire")),itemExpireDetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class itemExpireDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemExpireDetails As itemExpireDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemExpireDetails = CType(Me.Table,itemExpireDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemExpireDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemExpireDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemExpireId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemExpireDetails.itemExpireIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemExpireId' in table 'itemExpireDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemExpireDetails.itemExpireIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemExpireDetails.itemNameColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'itemExpireDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemExpireDetails.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property expireQty() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemExpireDetails.expireQtyColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'expireQty' in table 'itemExpireDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemExpireDetails.expireQtyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemExpireRow() As itemExpireRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemExpireDetails_itemExpire")),itemExpireRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemExpireDetails_itemExpire"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalanceRow() As openingBalanceRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemExpireDetails_openingBalance")),openingBalanceRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemExpireDetails_openingBalance"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalance1Row() As openingBalance1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemExpireDetails_openingBalance1")),openingBalance1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemExpireDetails_openingBalance1"))
            End Set
        End Property
        
    End Class
    
End Class
End Namespace
