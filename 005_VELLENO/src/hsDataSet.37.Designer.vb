Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class itemIssuedRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemIssued.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemIssued.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property hfNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.hfNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'hfNo' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.hfNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.yearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'year' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property month() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.monthColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'month' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.monthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property day() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.dayColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'day' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.dayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property donor() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.donorColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'donor' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.donorColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property purchaseNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.purchaseNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'purchaseNo' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.purchaseNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property distirct() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.distirctColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'distirct' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.distirctColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityType() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.healthFacilityTypeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityType' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.healthFacilityTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityName() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.healthFacilityNameColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityName' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.healthFacilityNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalyear() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssued.fiscalyearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalyear' in table 'itemIssued' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssued.fiscalyearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districtRow() As districtRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_district")),districtRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_district"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYearRow() As fiscalYearRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_fiscalYear")),fiscalYearRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_fiscalYear"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear1Row() As fiscalYear1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_fiscalYear1")),fiscalYear1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_fiscalYear1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear2Row() As fiscalYear2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_fiscalYear2")),fiscalYear2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_fiscalYear2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear3Row() As fiscalYear3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_fiscalYear3")),fiscalYear3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_fiscalYear3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityDetailsRow() As healthFacilityDetailsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_healthFacilityDetails")),healthFacilityDetailsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_healthFacilityDetails"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityDetails1Row() As healthFacilityDetails1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_healthFacilityDetails1")),healthFacilityDetails1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_healthFacilityDetails1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityDetails2Row() As healthFacilityDetails2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_healthFacilityDetails2")),healthFacilityDetails2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_healthFacilityDetails2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityDetails3Row() As healthFacilityDetails3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_healthFacilityDetails3")),healthFacilityDetails3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_healthFacilityDetails3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityTypeRow() As healthFacilityTypeRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssued_healthFacilityType")),healthFacilityTypeRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssued_healthFacilityType"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshfNoNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.hfNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethfNoNull()
            Me(Me.tableitemIssued.hfNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsyearNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.yearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetyearNull()
            Me(Me.tableitemIssued.yearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsmonthNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.monthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetmonthNull()
            Me(Me.tableitemIssued.monthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdayNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.dayColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdayNull()
            Me(Me.tableitemIssued.dayColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdonorNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.donorColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdonorNull()
            Me(Me.tableitemIssued.donorColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IspurchaseNoNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.purchaseNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetpurchaseNoNull()
            Me(Me.tableitemIssued.purchaseNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdistirctNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.distirctColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdistirctNull()
            Me(Me.tableitemIssued.distirctColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityTypeNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.healthFacilityTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityTypeNull()
            Me(Me.tableitemIssued.healthFacilityTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityNameNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.healthFacilityNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityNameNull()
            Me(Me.tableitemIssued.healthFacilityNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalyearNull() As Boolean
            Return Me.IsNull(Me.tableitemIssued.fiscalyearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalyearNull()
            Me(Me.tableitemIssued.fiscalyearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedPositionDetailsRows() As itemIssuedPositionDetailsRow()
            If (Me.Table.ChildRelations("FK_itemIssuedPositionDetails_itemIssued") Is Nothing) Then
                Return New itemIssuedPositionDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssuedPositionDetails_itemIssued")),itemIssuedPositionDetailsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedDetailsRows() As itemIssuedDetailsRow()
            If (Me.Table.ChildRelations("FK_itemIssuedDetails_itemIssued") Is Nothing) Then
                Return New itemIssuedDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssuedDetails_itemIssued")),itemIssuedDetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemIssuedDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemIssuedDetails As itemIssuedDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemIssuedDetails = CType(Me.Table,itemIssuedDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemIssuedDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemIssuedDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemIssuedId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.itemIssuedIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemIssuedId' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.itemIssuedIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.itemIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemId' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.itemIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property stockBookNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.stockBookNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stockBookNo' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.stockBookNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property stockRefNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.stockRefNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stockRefNo' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.stockRefNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property specification() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.specificationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'specification' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.specificationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property issueQuantity() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.issueQuantityColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'issueQuantity' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.issueQuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unitRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.unitRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unitRate' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.unitRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property receivedDate() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.receivedDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'receivedDate' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.receivedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property remark() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.remarkColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'remark' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.remarkColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemname() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemIssuedDetails.itemnameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemname' in table 'itemIssuedDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemIssuedDetails.itemnameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemIssuedRow() As itemIssuedRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssuedDetails_itemIssued")),itemIssuedRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssuedDetails_itemIssued"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalanceRow() As openingBalanceRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssuedDetails_healthFacilityDetails1")),openingBalanceRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssuedDetails_healthFacilityDetails1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalance1Row() As openingBalance1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemIssuedDetails_healthFacilityDetails")),openingBalance1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemIssuedDetails_healthFacilityDetails"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIssuedIdNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.itemIssuedIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIssuedIdNull()
            Me(Me.tableitemIssuedDetails.itemIssuedIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIdNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.itemIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIdNull()
            Me(Me.tableitemIssuedDetails.itemIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstockBookNoNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.stockBookNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstockBookNoNull()
            Me(Me.tableitemIssuedDetails.stockBookNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstockRefNoNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.stockRefNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstockRefNoNull()
            Me(Me.tableitemIssuedDetails.stockRefNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsspecificationNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.specificationColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetspecificationNull()
            Me(Me.tableitemIssuedDetails.specificationColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsissueQuantityNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.issueQuantityColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetissueQuantityNull()
            Me(Me.tableitemIssuedDetails.issueQuantityColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.unitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitNull()
            Me(Me.tableitemIssuedDetails.unitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsunitRateNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.unitRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitRateNull()
            Me(Me.tableitemIssuedDetails.unitRateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsreceivedDateNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.receivedDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetreceivedDateNull()
            Me(Me.tableitemIssuedDetails.receivedDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsremarkNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.remarkColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetremarkNull()
            Me(Me.tableitemIssuedDetails.remarkColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemnameNull() As Boolean
            Return Me.IsNull(Me.tableitemIssuedDetails.itemnameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemnameNull()
            Me(Me.tableitemIssuedDetails.itemnameColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
End Class
End Namespace
