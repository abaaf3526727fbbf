Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class openingBalance1Row
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemDisposeDetailsRows() As itemDisposeDetailsRow()
            If (Me.Table.ChildRelations("FK_itemDisposeDetails_groupDetails") Is Nothing) Then
                Return New itemDisposeDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemDisposeDetails_groupDetails")),itemDisposeDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedDetailsRows() As itemReceivedDetailsRow()
            If (Me.Table.ChildRelations("FK_itemReceivedDetails_groupDetails") Is Nothing) Then
                Return New itemReceivedDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceivedDetails_groupDetails")),itemReceivedDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedDetailsRows() As itemIssuedDetailsRow()
            If (Me.Table.ChildRelations("FK_itemIssuedDetails_healthFacilityDetails") Is Nothing) Then
                Return New itemIssuedDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssuedDetails_healthFacilityDetails")),itemIssuedDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemExpireDetailsRows() As itemExpireDetailsRow()
            If (Me.Table.ChildRelations("FK_itemExpireDetails_openingBalance1") Is Nothing) Then
                Return New itemExpireDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemExpireDetails_openingBalance1")),itemExpireDetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class groupDetails2Row
        Inherits Global.System.Data.DataRow
        
        Private tablegroupDetails2 As groupDetails2DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablegroupDetails2 = CType(Me.Table,groupDetails2DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablegroupDetails2.idColumn),Integer)
            End Get
            Set
                Me(Me.tablegroupDetails2.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails2.itemNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'groupDetails2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails2.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear() As String
            Get
                Try 
                    Return CType(Me(Me.tablegroupDetails2.fiscalYearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalYear' in table 'groupDetails2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablegroupDetails2.fiscalYearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails2.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tablegroupDetails2.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalYearNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails2.fiscalYearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalYearNull()
            Me(Me.tablegroupDetails2.fiscalYearColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemReceivedRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemReceived As itemReceivedDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemReceived = CType(Me.Table,itemReceivedDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemReceived.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemReceived.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property daNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceived.daNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'daNo' in table 'itemReceived' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceived.daNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceived.yearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'year' in table 'itemReceived' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceived.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property month() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceived.monthColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'month' in table 'itemReceived' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceived.monthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property day() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceived.dayColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'day' in table 'itemReceived' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceived.dayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property donor() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemReceived.donorColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'donor' in table 'itemReceived' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceived.donorColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property purchaseNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceived.purchaseNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'purchaseNo' in table 'itemReceived' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceived.purchaseNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalyear() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceived.fiscalyearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalyear' in table 'itemReceived' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceived.fiscalyearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property donorsRow() As donorsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceived_donors")),donorsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceived_donors"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYearRow() As fiscalYearRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceived_fiscalYear")),fiscalYearRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceived_fiscalYear"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear1Row() As fiscalYear1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceived_fiscalYear1")),fiscalYear1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceived_fiscalYear1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear2Row() As fiscalYear2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceived_fiscalYear2")),fiscalYear2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceived_fiscalYear2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear3Row() As fiscalYear3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceived_fiscalYear3")),fiscalYear3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceived_fiscalYear3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdaNoNull() As Boolean
            Return Me.IsNull(Me.tableitemReceived.daNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdaNoNull()
            Me(Me.tableitemReceived.daNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsyearNull() As Boolean
            Return Me.IsNull(Me.tableitemReceived.yearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetyearNull()
            Me(Me.tableitemReceived.yearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsmonthNull() As Boolean
            Return Me.IsNull(Me.tableitemReceived.monthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetmonthNull()
            Me(Me.tableitemReceived.monthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdayNull() As Boolean
            Return Me.IsNull(Me.tableitemReceived.dayColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdayNull()
            Me(Me.tableitemReceived.dayColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdonorNull() As Boolean
            Return Me.IsNull(Me.tableitemReceived.donorColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdonorNull()
            Me(Me.tableitemReceived.donorColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IspurchaseNoNull() As Boolean
            Return Me.IsNull(Me.tableitemReceived.purchaseNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetpurchaseNoNull()
            Me(Me.tableitemReceived.purchaseNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalyearNull() As Boolean
            Return Me.IsNull(Me.tableitemReceived.fiscalyearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalyearNull()
            Me(Me.tableitemReceived.fiscalyearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedPersonDetailsRows() As itemReceivedPersonDetailsRow()
            If (Me.Table.ChildRelations("FK_itemReceivedPersonDetails_itemReceived") Is Nothing) Then
                Return New itemReceivedPersonDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceivedPersonDetails_itemReceived")),itemReceivedPersonDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedDetailsRows() As itemReceivedDetailsRow()
            If (Me.Table.ChildRelations("FK_itemReceivedDetails_itemReceived") Is Nothing) Then
                Return New itemReceivedDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceivedDetails_itemReceived")),itemReceivedDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedDetails1Rows() As itemReceivedDetails1Row()
            If (Me.Table.ChildRelations("FK_itemReceivedDetails_itemReceived1") Is Nothing) Then
                Return New itemReceivedDetails1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceivedDetails_itemReceived1")),itemReceivedDetails1Row())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class itemReceivedDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemReceivedDetails As itemReceivedDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemReceivedDetails = CType(Me.Table,itemReceivedDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemReceivedDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemReceivedDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemReceivedId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.itemReceivedIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemReceivedId' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.itemReceivedIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.itemNameColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property stockBkPageNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.stockBkPageNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stockBkPageNo' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.stockBkPageNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property stockRefNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.stockRefNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stockRefNo' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.stockRefNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property specification() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.specificationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'specification' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.specificationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property receivedQty() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.receivedQtyColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'receivedQty' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.receivedQtyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unitRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.unitRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unitRate' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.unitRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property vat() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.vatColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'vat' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.vatColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unitCost() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.unitCostColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unitCost' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.unitCostColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property otherExp() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.otherExpColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'otherExp' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.otherExpColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property total() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.totalColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'total' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.totalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property remark() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.remarkColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'remark' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.remarkColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property batchNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.batchNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'batchNo' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.batchNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property expireDate() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.expireDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'expireDate' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.expireDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property items() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedDetails.itemsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'items' in table 'itemReceivedDetails' is DBNull.",e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedDetails.itemsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemReceivedRow() As itemReceivedRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceivedDetails_itemReceived")),itemReceivedRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceivedDetails_itemReceived"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalanceRow() As openingBalanceRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceivedDetails_groupDetails2")),openingBalanceRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceivedDetails_groupDetails2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalance1Row() As openingBalance1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceivedDetails_groupDetails")),openingBalance1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceivedDetails_groupDetails"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemReceivedIdNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.itemReceivedIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemReceivedIdNull()
            Me(Me.tableitemReceivedDetails.itemReceivedIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tableitemReceivedDetails.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstockBkPageNoNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.stockBkPageNoColumn)
        End Function
        
    End Class
    
End Class
End Namespace
