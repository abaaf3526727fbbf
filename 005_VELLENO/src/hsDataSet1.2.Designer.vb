Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class itemExpireDetailsRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemExpireIdNull() As Boolean
            Return Me.IsNull(Me.tableitemExpireDetails.itemExpireIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemExpireIdNull()
            Me(Me.tableitemExpireDetails.itemExpireIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tableitemExpireDetails.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tableitemExpireDetails.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsexpireQtyNull() As Boolean
            Return Me.IsNull(Me.tableitemExpireDetails.expireQtyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetexpireQtyNull()
            Me(Me.tableitemExpireDetails.expireQtyColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class DataTable3Row
        Inherits Global.System.Data.DataRow
        
        Private tableDataTable3 As DataTable3DataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableDataTable3 = CType(Me.Table,DataTable3DataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As String
            Get
                Try 
                    Return CType(Me(Me.tableDataTable3.itemNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'DataTable3' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableDataTable3.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tableDataTable3.idColumn),Integer)
            End Get
            Set
                Me(Me.tableDataTable3.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemNameNull() As Boolean
            Return Me.IsNull(Me.tableDataTable3.itemNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemNameNull()
            Me(Me.tableDataTable3.itemNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalanceRows() As openingBalanceRow()
            If (Me.Table.ChildRelations("FK_openingBalance_groupDetails7") Is Nothing) Then
                Return New openingBalanceRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_groupDetails7")),openingBalanceRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetopeningBalance1Rows() As openingBalance1Row()
            If (Me.Table.ChildRelations("FK_openingBalance_groupDetails8") Is Nothing) Then
                Return New openingBalance1Row(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_openingBalance_groupDetails8")),openingBalance1Row())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class magfaramRow
        Inherits Global.System.Data.DataRow
        
        Private tablemagfaram As magfaramDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablemagfaram = CType(Me.Table,magfaramDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablemagfaram.idColumn),Integer)
            End Get
            Set
                Me(Me.tablemagfaram.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property hfNo() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.hfNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'hfNo' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.hfNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property year() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.yearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'year' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.yearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property month() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.monthColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'month' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.monthColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property day() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.dayColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'day' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.dayColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property donor() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.donorColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'donor' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.donorColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property purchaseNo() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.purchaseNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'purchaseNo' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.purchaseNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property district() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.districtColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'district' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.districtColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityType() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.healthFacilityTypeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityType' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.healthFacilityTypeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityName() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.healthFacilityNameColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'healthFacilityName' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.healthFacilityNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalyear() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaram.fiscalyearColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'fiscalyear' in table 'magfaram' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaram.fiscalyearColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property districtRow() As districtRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_district")),districtRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_district"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYearRow() As fiscalYearRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_fiscalYear")),fiscalYearRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_fiscalYear"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear1Row() As fiscalYear1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_fiscalYear1")),fiscalYear1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_fiscalYear1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear2Row() As fiscalYear2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_fiscalYear2")),fiscalYear2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_fiscalYear2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property fiscalYear3Row() As fiscalYear3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_fiscalYear3")),fiscalYear3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_fiscalYear3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityDetailsRow() As healthFacilityDetailsRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_healthFacilityDetails")),healthFacilityDetailsRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_healthFacilityDetails"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityDetails1Row() As healthFacilityDetails1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_healthFacilityDetails1")),healthFacilityDetails1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_healthFacilityDetails1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityDetails2Row() As healthFacilityDetails2Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_healthFacilityDetails2")),healthFacilityDetails2Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_healthFacilityDetails2"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityDetails3Row() As healthFacilityDetails3Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_healthFacilityDetails3")),healthFacilityDetails3Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_healthFacilityDetails3"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property healthFacilityTypeRow() As healthFacilityTypeRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaram_healthFacilityType")),healthFacilityTypeRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaram_healthFacilityType"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshfNoNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.hfNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethfNoNull()
            Me(Me.tablemagfaram.hfNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsyearNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.yearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetyearNull()
            Me(Me.tablemagfaram.yearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsmonthNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.monthColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetmonthNull()
            Me(Me.tablemagfaram.monthColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdayNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.dayColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdayNull()
            Me(Me.tablemagfaram.dayColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdonorNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.donorColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdonorNull()
            Me(Me.tablemagfaram.donorColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IspurchaseNoNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.purchaseNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetpurchaseNoNull()
            Me(Me.tablemagfaram.purchaseNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsdistrictNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.districtColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetdistrictNull()
            Me(Me.tablemagfaram.districtColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityTypeNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.healthFacilityTypeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityTypeNull()
            Me(Me.tablemagfaram.healthFacilityTypeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IshealthFacilityNameNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.healthFacilityNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SethealthFacilityNameNull()
            Me(Me.tablemagfaram.healthFacilityNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsfiscalyearNull() As Boolean
            Return Me.IsNull(Me.tablemagfaram.fiscalyearColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetfiscalyearNull()
            Me(Me.tablemagfaram.fiscalyearColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function GetmagfaramdetailsRows() As magfaramdetailsRow()
            If (Me.Table.ChildRelations("FK_magfaramdetails_magfaram") Is Nothing) Then
                Return New magfaramdetailsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("FK_magfaramdetails_magfaram")),magfaramdetailsRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class magfaramdetailsRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablemagfaramdetails = CType(Me.Table,magfaramdetailsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property id() As Integer
            Get
                Return CType(Me(Me.tablemagfaramdetails.idColumn),Integer)
            End Get
            Set
                Me(Me.tablemagfaramdetails.idColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemIssuedId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.itemIssuedIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemIssuedId' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.itemIssuedIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.itemIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemId' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.itemIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property stockBookNo() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.stockBookNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stockBookNo' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.stockBookNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property stockRefNo() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.stockRefNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'stockRefNo' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.stockRefNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property specification() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.specificationColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'specification' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.specificationColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property issueQuantity() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.issueQuantityColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'issueQuantity' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.issueQuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property unit() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.unitColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'unit' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.unitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property remark() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.remarkColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'remark' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.remarkColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property itemName() As String
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.itemNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'itemName' in table 'magfaramdetails' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.itemNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property issueQuantityIssued() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablemagfaramdetails.issueQuantityIssuedColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'issueQuantityIssued' in table 'magfaramdetails' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablemagfaramdetails.issueQuantityIssuedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property magfaramRow() As magfaramRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaramdetails_magfaram")),magfaramRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaramdetails_magfaram"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalanceRow() As openingBalanceRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaramdetails_openingBalance")),openingBalanceRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaramdetails_openingBalance"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property openingBalance1Row() As openingBalance1Row
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("FK_magfaramdetails_openingBalance1")),openingBalance1Row)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("FK_magfaramdetails_openingBalance1"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIssuedIdNull() As Boolean
            Return Me.IsNull(Me.tablemagfaramdetails.itemIssuedIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIssuedIdNull()
            Me(Me.tablemagfaramdetails.itemIssuedIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsitemIdNull() As Boolean
            Return Me.IsNull(Me.tablemagfaramdetails.itemIdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetitemIdNull()
            Me(Me.tablemagfaramdetails.itemIdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstockBookNoNull() As Boolean
            Return Me.IsNull(Me.tablemagfaramdetails.stockBookNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstockBookNoNull()
            Me(Me.tablemagfaramdetails.stockBookNoColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsstockRefNoNull() As Boolean
            Return Me.IsNull(Me.tablemagfaramdetails.stockRefNoColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetstockRefNoNull()
            Me(Me.tablemagfaramdetails.stockRefNoColumn) = Global.System.Convert.DBNull
        End Sub
        
    End Class
    
End Class
End Namespace
