Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class groupDetails1Row
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetunitNull()
            Me(Me.tablegroupDetails1.unitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsrefNoNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.refNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetrefNoNull()
            Me(Me.tablegroupDetails1.refNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IslmisItemNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.lmisItemColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetlmisItemNull()
            Me(Me.tablegroupDetails1.lmisItemColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemEditNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.itemEditColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemEditNull()
            Me(Me.tablegroupDetails1.itemEditColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IssnNull() As Boolean
            Return Me.IsNull(Me.tablegroupDetails1.snColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetsnNull()
            Me(Me.tablegroupDetails1.snColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalanceRows() As openingBalanceRow()
            If (Me.Table.ChildRelations("FK_openingBalance_groupDetails4") Is Nothing) Then
                Return New openingBalanceRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_groupDetails4")),openingBalanceRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalance1Rows() As openingBalance1Row()
            If (Me.Table.ChildRelations("FK_openingBalance_groupDetails5") Is Nothing) Then
                Return New openingBalance1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_groupDetails5")),openingBalance1Row())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemReceivedPersonDetailsRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemReceivedPersonDetails As itemReceivedPersonDetailsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemReceivedPersonDetails = CType(Me.Table,itemReceivedPersonDetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemReceivedPersonDetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemReceivedId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedPersonDetails.itemReceivedIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemReceivedId' in table 'itemReceivedPersonDetails' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.itemReceivedIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property issuedDate() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedPersonDetails.issuedDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'issuedDate' in table 'itemReceivedPersonDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.issuedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property officerName() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedPersonDetails.officerNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'officerName' in table 'itemReceivedPersonDetails' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.officerNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property officerPost() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedPersonDetails.officerPostColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'officerPost' in table 'itemReceivedPersonDetails' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.officerPostColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property secOffName() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedPersonDetails.secOffNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'secOffName' in table 'itemReceivedPersonDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.secOffNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property secOffPost() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedPersonDetails.secOffPostColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'secOffPost' in table 'itemReceivedPersonDetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.secOffPostColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property storeKeeperName() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedPersonDetails.storeKeeperNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'storeKeeperName' in table 'itemReceivedPersonDetails' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.storeKeeperNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property storeKeeperPost() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemReceivedPersonDetails.storeKeeperPostColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'storeKeeperPost' in table 'itemReceivedPersonDetails' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemReceivedPersonDetails.storeKeeperPostColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemReceivedRow() As itemReceivedRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_itemReceivedPersonDetails_itemReceived")),itemReceivedRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_itemReceivedPersonDetails_itemReceived"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemReceivedIdNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedPersonDetails.itemReceivedIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemReceivedIdNull()
            Me(Me.tableitemReceivedPersonDetails.itemReceivedIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsissuedDateNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedPersonDetails.issuedDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetissuedDateNull()
            Me(Me.tableitemReceivedPersonDetails.issuedDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsofficerNameNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedPersonDetails.officerNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetofficerNameNull()
            Me(Me.tableitemReceivedPersonDetails.officerNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsofficerPostNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedPersonDetails.officerPostColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetofficerPostNull()
            Me(Me.tableitemReceivedPersonDetails.officerPostColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IssecOffNameNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedPersonDetails.secOffNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetsecOffNameNull()
            Me(Me.tableitemReceivedPersonDetails.secOffNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IssecOffPostNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedPersonDetails.secOffPostColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetsecOffPostNull()
            Me(Me.tableitemReceivedPersonDetails.secOffPostColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstoreKeeperNameNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedPersonDetails.storeKeeperNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstoreKeeperNameNull()
            Me(Me.tableitemReceivedPersonDetails.storeKeeperNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstoreKeeperPostNull() As Boolean
            Return Me.IsNull(Me.tableitemReceivedPersonDetails.storeKeeperPostColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstoreKeeperPostNull()
            Me(Me.tableitemReceivedPersonDetails.storeKeeperPostColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemDisposedRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemDisposed As itemDisposedDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemDisposed = CType(Me.Table,itemDisposedDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableitemDisposed.idColumn),Integer)
            End Get
            Set
                Me(Me.tableitemDisposed.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property disposalNo() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed.disposalNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'disposalNo' in table 'itemDisposed' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed.disposalNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed.yearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'year' in table 'itemDisposed' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property month() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed.monthColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'month' in table 'itemDisposed' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed.monthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property day() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitemDisposed.dayColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'day' in table 'itemDisposed' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitemDisposed.dayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdisposalNoNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed.disposalNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdisposalNoNull()
            Me(Me.tableitemDisposed.disposalNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsyearNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed.yearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetyearNull()
            Me(Me.tableitemDisposed.yearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsmonthNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed.monthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetmonthNull()
            Me(Me.tableitemDisposed.monthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdayNull() As Boolean
            Return Me.IsNull(Me.tableitemDisposed.dayColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdayNull()
            Me(Me.tableitemDisposed.dayColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemDisposeDetailsRows() As itemDisposeDetailsRow()
            If (Me.Table.ChildRelations("FK_itemDisposeDetails_itemDisposed1") Is Nothing) Then
                Return New itemDisposeDetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemDisposeDetails_itemDisposed1")),itemDisposeDetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class healthFacilityDetails2Row
        Inherits Global.System.Data.DataRow
        
        Private tablehealthFacilityDetails2 As healthFacilityDetails2DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablehealthFacilityDetails2 = CType(Me.Table,healthFacilityDetails2DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablehealthFacilityDetails2.idColumn),Integer)
            End Get
            Set
                Me(Me.tablehealthFacilityDetails2.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districts() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails2.districtsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'districts' in table 'healthFacilityDetails2' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails2.districtsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityTypes() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails2.healthFacilityTypesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityTypes' in table 'healthFacilityDetails2' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails2.healthFacilityTypesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityName() As String
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails2.healthFacilityNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityName' in table 'healthFacilityDetails2' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails2.healthFacilityNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districtRow() As districtRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_healthFacilityDetails_district2")),districtRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_healthFacilityDetails_district2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdistrictsNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails2.districtsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdistrictsNull()
            Me(Me.tablehealthFacilityDetails2.districtsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityTypesNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails2.healthFacilityTypesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityTypesNull()
            Me(Me.tablehealthFacilityDetails2.healthFacilityTypesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityNameNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails2.healthFacilityNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityNameNull()
            Me(Me.tablehealthFacilityDetails2.healthFacilityNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_healthFacilityDetails2") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_healthFacilityDetails2")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_healthFacilityDetails2") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_healthFacilityDetails2")),magfaramRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class healthFacilityDetails3Row
        Inherits Global.System.Data.DataRow
        
        Private tablehealthFacilityDetails3 As healthFacilityDetails3DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablehealthFacilityDetails3 = CType(Me.Table,healthFacilityDetails3DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablehealthFacilityDetails3.idColumn),Integer)
            End Get
            Set
                Me(Me.tablehealthFacilityDetails3.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districts() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails3.districtsColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'districts' in table 'healthFacilityDetails3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails3.districtsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityTypes() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails3.healthFacilityTypesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityTypes' in table 'healthFacilityDetails3' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails3.healthFacilityTypesColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityName() As String
            Get
                Try 
                    Return CType(Me(Me.tablehealthFacilityDetails3.healthFacilityNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityName' in table 'healthFacilityDetails3' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablehealthFacilityDetails3.healthFacilityNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districtRow() As districtRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_healthFacilityDetails_district3")),districtRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_healthFacilityDetails_district3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdistrictsNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails3.districtsColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdistrictsNull()
            Me(Me.tablehealthFacilityDetails3.districtsColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityTypesNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails3.healthFacilityTypesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityTypesNull()
            Me(Me.tablehealthFacilityDetails3.healthFacilityTypesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityNameNull() As Boolean
            Return Me.IsNull(Me.tablehealthFacilityDetails3.healthFacilityNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityNameNull()
            Me(Me.tablehealthFacilityDetails3.healthFacilityNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetitemIssuedRows() As itemIssuedRow()
            If (Me.Table.ChildRelations("FK_itemIssued_healthFacilityDetails3") Is Nothing) Then
                Return New itemIssuedRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_itemIssued_healthFacilityDetails3")),itemIssuedRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramRows() As magfaramRow()
            If (Me.Table.ChildRelations("FK_magfaram_healthFacilityDetails3") Is Nothing) Then
                Return New magfaramRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaram_healthFacilityDetails3")),magfaramRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class itemIssuedRow
        Inherits Global.System.Data.DataRow
        
        Private tableitemIssued As itemIssuedDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitemIssued = CType(Me.Table,itemIssuedDataTable)
        End Sub
        
    End Class
    
End Class
End Namespace
