Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class openingBalanceRow
        Inherits Global.System.Data.DataRow
        
        Private tableopeningBalance As openingBalanceDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableopeningBalance = CType(Me.Table,openingBalanceDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableopeningBalance.idColumn),Integer)
            End Get
            Set
                Me(Me.tableopeningBalance.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance.fiscalYearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalYear' in table 'openingBalance' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance.fiscalYearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance.itemIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemId' in table 'openingBalance' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance.itemIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBal() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance.openingBalColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'openingBal' in table 'openingBalance' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance.openingBalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property rate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance.rateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'rate' in table 'openingBalance' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance.rateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property code() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance.codeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'code' in table 'openingBalance' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance.codeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'openingBalance' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property stockBookNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance.stockBookNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stockBookNo' in table 'openingBalance' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance.stockBookNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DataTable2Row() As DataTable2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails")),DataTable2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupDetails3Row() As groupDetails3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails2")),groupDetails3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupDetails1Row() As groupDetails1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails4")),groupDetails1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails4"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DataTable3Row() As DataTable3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails7")),DataTable3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails7"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYearRow() As fiscalYearRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_fiscalYear4")),fiscalYearRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_fiscalYear4"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear1Row() As fiscalYear1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_fiscalYear5")),fiscalYear1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_fiscalYear5"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear2Row() As fiscalYear2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_fiscalYear6")),fiscalYear2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_fiscalYear6"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear3Row() As fiscalYear3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_fiscalYear7")),fiscalYear3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_fiscalYear7"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupDetailsRow() As groupDetailsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails9")),groupDetailsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails9"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DataTable1Row() As DataTable1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails10")),DataTable1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails10"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalYearNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance.fiscalYearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalYearNull()
            Me(Me.tableopeningBalance.fiscalYearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIdNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance.itemIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIdNull()
            Me(Me.tableopeningBalance.itemIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsopeningBalNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance.openingBalColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetopeningBalNull()
            Me(Me.tableopeningBalance.openingBalColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsrateNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance.rateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetrateNull()
            Me(Me.tableopeningBalance.rateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IscodeNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance.codeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetcodeNull()
            Me(Me.tableopeningBalance.codeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance.unitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitNull()
            Me(Me.tableopeningBalance.unitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstockBookNoNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance.stockBookNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstockBookNoNull()
            Me(Me.tableopeningBalance.stockBookNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemExpireDetailsRows() As itemExpireDetailsRow()
            If (Me.Table.ChildRelations("FK_itemExpireDetails_openingBalance") Is Nothing) Then
                Return New itemExpireDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemExpireDetails_openingBalance")),itemExpireDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedDetailsRows() As itemReceivedDetailsRow()
            If (Me.Table.ChildRelations("FK_itemReceivedDetails_groupDetails2") Is Nothing) Then
                Return New itemReceivedDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceivedDetails_groupDetails2")),itemReceivedDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedDetails1Rows() As itemReceivedDetails1Row()
            If (Me.Table.ChildRelations("FK_itemReceivedDetails_groupDetails3") Is Nothing) Then
                Return New itemReceivedDetails1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceivedDetails_groupDetails3")),itemReceivedDetails1Row())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedDetailsRows() As itemIssuedDetailsRow()
            If (Me.Table.ChildRelations("FK_itemIssuedDetails_healthFacilityDetails1") Is Nothing) Then
                Return New itemIssuedDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssuedDetails_healthFacilityDetails1")),itemIssuedDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemDisposeDetailsRows() As itemDisposeDetailsRow()
            If (Me.Table.ChildRelations("FK_itemDisposeDetails_groupDetails1") Is Nothing) Then
                Return New itemDisposeDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemDisposeDetails_groupDetails1")),itemDisposeDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemPurchaseDetailsRows() As itemPurchaseDetailsRow()
            If (Me.Table.ChildRelations("FK_itemPurchaseDetails_openingBalance") Is Nothing) Then
                Return New itemPurchaseDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemPurchaseDetails_openingBalance")),itemPurchaseDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramdetailsRows() As magfaramdetailsRow()
            If (Me.Table.ChildRelations("FK_magfaramdetails_openingBalance") Is Nothing) Then
                Return New magfaramdetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaramdetails_openingBalance")),magfaramdetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class openingBalance1Row
        Inherits Global.System.Data.DataRow
        
        Private tableopeningBalance1 As openingBalance1DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableopeningBalance1 = CType(Me.Table,openingBalance1DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableopeningBalance1.idColumn),Integer)
            End Get
            Set
                Me(Me.tableopeningBalance1.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance1.fiscalYearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalYear' in table 'openingBalance1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance1.fiscalYearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance1.itemIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemId' in table 'openingBalance1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance1.itemIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBal() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance1.openingBalColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'openingBal' in table 'openingBalance1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance1.openingBalColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property rate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance1.rateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'rate' in table 'openingBalance1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance1.rateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property code() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance1.codeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'code' in table 'openingBalance1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance1.codeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance1.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'openingBalance1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance1.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemname() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance1.itemnameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemname' in table 'openingBalance1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance1.itemnameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property stockBookNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableopeningBalance1.stockBookNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stockBookNo' in table 'openingBalance1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableopeningBalance1.stockBookNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DataTable3Row() As DataTable3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails8")),DataTable3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails8"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupDetailsRow() As groupDetailsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails6")),groupDetailsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails6"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear3Row() As fiscalYear3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_fiscalYear3")),fiscalYear3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_fiscalYear3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear2Row() As fiscalYear2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_fiscalYear2")),fiscalYear2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_fiscalYear2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear1Row() As fiscalYear1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_fiscalYear1")),fiscalYear1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_fiscalYear1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYearRow() As fiscalYearRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_fiscalYear")),fiscalYearRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_fiscalYear"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupDetails1Row() As groupDetails1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails5")),groupDetails1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails5"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property groupDetails3Row() As groupDetails3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails3")),groupDetails3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DataTable2Row() As DataTable2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails1")),DataTable2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property DataTable1Row() As DataTable1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_openingBalance_groupDetails11")),DataTable1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_openingBalance_groupDetails11"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalYearNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance1.fiscalYearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalYearNull()
            Me(Me.tableopeningBalance1.fiscalYearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIdNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance1.itemIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIdNull()
            Me(Me.tableopeningBalance1.itemIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsopeningBalNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance1.openingBalColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetopeningBalNull()
            Me(Me.tableopeningBalance1.openingBalColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsrateNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance1.rateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetrateNull()
            Me(Me.tableopeningBalance1.rateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IscodeNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance1.codeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetcodeNull()
            Me(Me.tableopeningBalance1.codeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance1.unitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitNull()
            Me(Me.tableopeningBalance1.unitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemnameNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance1.itemnameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemnameNull()
            Me(Me.tableopeningBalance1.itemnameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstockBookNoNull() As Boolean
            Return Me.IsNull(Me.tableopeningBalance1.stockBookNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstockBookNoNull()
            Me(Me.tableopeningBalance1.stockBookNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramdetailsRows() As magfaramdetailsRow()
            If (Me.Table.ChildRelations("FK_magfaramdetails_openingBalance1") Is Nothing) Then
                Return New magfaramdetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaramdetails_openingBalance1")),magfaramdetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemPurchaseDetailsRows() As itemPurchaseDetailsRow()
            If (Me.Table.ChildRelations("FK_itemPurchaseDetails_openingBalance1") Is Nothing) Then
                Return New itemPurchaseDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemPurchaseDetails_openingBalance1")),itemPurchaseDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemReceivedDetails1Rows() As itemReceivedDetails1Row()
            If (Me.Table.ChildRelations("FK_itemReceivedDetails_groupDetails1") Is Nothing) Then
                Return New itemReceivedDetails1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemReceivedDetails_groupDetails1")),itemReceivedDetails1Row())
            End If
        End Function
    End Class
    
End Class
End Namespace
