Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class itemReceivedDetailsRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstockBkPageNoNull()
            Me(Me.tableitemReceivedDetails.stockBkPageNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstockRefNoNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.stockRefNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstockRefNoNull()
            Me(Me.tableitemReceivedDetails.stockRefNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsspecificationNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.specificationColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetspecificationNull()
            Me(Me.tableitemReceivedDetails.specificationColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.unitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitNull()
            Me(Me.tableitemReceivedDetails.unitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsreceivedQtyNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.receivedQtyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetreceivedQtyNull()
            Me(Me.tableitemReceivedDetails.receivedQtyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitRateNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.unitRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitRateNull()
            Me(Me.tableitemReceivedDetails.unitRateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsvatNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.vatColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetvatNull()
            Me(Me.tableitemReceivedDetails.vatColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitCostNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.unitCostColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitCostNull()
            Me(Me.tableitemReceivedDetails.unitCostColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsotherExpNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.otherExpColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetotherExpNull()
            Me(Me.tableitemReceivedDetails.otherExpColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IstotalNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.totalColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SettotalNull()
            Me(Me.tableitemReceivedDetails.totalColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsremarkNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.remarkColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetremarkNull()
            Me(Me.tableitemReceivedDetails.remarkColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsbatchNoNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.batchNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetbatchNoNull()
            Me(Me.tableitemReceivedDetails.batchNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsexpireDateNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.expireDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetexpireDateNull()
            Me(Me.tableitemReceivedDetails.expireDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemsNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedDetails.itemsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemsNull()
            Me(Me.tableitemReceivedDetails.itemsColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class itemDisposed1Row
        Inherits Global.System.Data.DataRow
        
        Private tableitemDisposed1 As itemDisposed1DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemDisposed1 = CType(Me.Table,itemDisposed1DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemDisposed1.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemDisposed1.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property disposalNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed1.disposalNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'disposalNo' in table 'itemDisposed1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed1.disposalNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed1.yearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'year' in table 'itemDisposed1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed1.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property month() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed1.monthColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'month' in table 'itemDisposed1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed1.monthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property day() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed1.dayColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'day' in table 'itemDisposed1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed1.dayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalyear() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed1.fiscalyearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalyear' in table 'itemDisposed1' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed1.fiscalyearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYearRow() As fiscalYearRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemDisposed_fiscalYear")),fiscalYearRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemDisposed_fiscalYear"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear1Row() As fiscalYear1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemDisposed_fiscalYear1")),fiscalYear1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemDisposed_fiscalYear1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear2Row() As fiscalYear2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemDisposed_fiscalYear2")),fiscalYear2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemDisposed_fiscalYear2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear3Row() As fiscalYear3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemDisposed_fiscalYear3")),fiscalYear3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemDisposed_fiscalYear3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdisposalNoNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed1.disposalNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdisposalNoNull()
            Me(Me.tableitemDisposed1.disposalNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsyearNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed1.yearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetyearNull()
            Me(Me.tableitemDisposed1.yearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsmonthNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed1.monthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetmonthNull()
            Me(Me.tableitemDisposed1.monthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdayNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed1.dayColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdayNull()
            Me(Me.tableitemDisposed1.dayColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalyearNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed1.fiscalyearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalyearNull()
            Me(Me.tableitemDisposed1.fiscalyearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemDisposeDetailsRows() As itemDisposeDetailsRow()
            If (Me.Table.ChildRelations("FK_itemDisposeDetails_itemDisposed") Is Nothing) Then
                Return New itemDisposeDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemDisposeDetails_itemDisposed")),itemDisposeDetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class itemDisposeDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemDisposeDetails As itemDisposeDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemDisposeDetails = CType(Me.Table,itemDisposeDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemDisposeDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemDisposeDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property disposedId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.disposedIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'disposedId' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.disposedIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.itemIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemId' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.itemIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property disposedQuantity() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.disposedQuantityColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'disposedQuantity' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.disposedQuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unitRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.unitRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unitRate' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.unitRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property manufactureCountry() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.manufactureCountryColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'manufactureCountry' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.manufactureCountryColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ExpireDate() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.ExpireDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ExpireDate' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.ExpireDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property BatchNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.BatchNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BatchNo' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.BatchNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property remarks() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.remarksColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'remarks' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.remarksColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposeDetails.itemNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'itemDisposeDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposeDetails.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemDisposed1Row() As itemDisposed1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemDisposeDetails_itemDisposed")),itemDisposed1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemDisposeDetails_itemDisposed"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalanceRow() As openingBalanceRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemDisposeDetails_groupDetails1")),openingBalanceRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemDisposeDetails_groupDetails1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemDisposedRow() As itemDisposedRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemDisposeDetails_itemDisposed1")),itemDisposedRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemDisposeDetails_itemDisposed1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalance1Row() As openingBalance1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemDisposeDetails_groupDetails")),openingBalance1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemDisposeDetails_groupDetails"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdisposedIdNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.disposedIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdisposedIdNull()
            Me(Me.tableitemDisposeDetails.disposedIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIdNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.itemIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIdNull()
            Me(Me.tableitemDisposeDetails.itemIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdisposedQuantityNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.disposedQuantityColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdisposedQuantityNull()
            Me(Me.tableitemDisposeDetails.disposedQuantityColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitRateNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.unitRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitRateNull()
            Me(Me.tableitemDisposeDetails.unitRateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsmanufactureCountryNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.manufactureCountryColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetmanufactureCountryNull()
            Me(Me.tableitemDisposeDetails.manufactureCountryColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsExpireDateNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.ExpireDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetExpireDateNull()
            Me(Me.tableitemDisposeDetails.ExpireDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsBatchNoNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.BatchNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetBatchNoNull()
            Me(Me.tableitemDisposeDetails.BatchNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsremarksNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.remarksColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetremarksNull()
            Me(Me.tableitemDisposeDetails.remarksColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposeDetails.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tableitemDisposeDetails.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class backupstatusRow
        Inherits Global.System.Data.DataRow
        
        Private tablebackupstatus As backupstatusDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablebackupstatus = CType(Me.Table,backupstatusDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablebackupstatus.idColumn),Integer)
            End Get
            Set
                Me(Me.tablebackupstatus.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property backupdate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablebackupstatus.backupdateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'backupdate' in table 'backupstatus' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablebackupstatus.backupdateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property status() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablebackupstatus.statusColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'status' in table 'backupstatus' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablebackupstatus.statusColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsbackupdateNull() As Boolean
            Return Me.IsNull(Me.tablebackupstatus.backupdateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetbackupdateNull()
            Me(Me.tablebackupstatus.backupdateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstatusNull() As Boolean
            Return Me.IsNull(Me.tablebackupstatus.statusColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstatusNull()
            Me(Me.tablebackupstatus.statusColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class DataTable1Row
        Inherits Global.System.Data.DataRow
        
        Private tableDataTable1 As DataTable1DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDataTable1 = CType(Me.Table,DataTable1DataTable)
        End Sub
        
    End Class
    
End Class
End Namespace
