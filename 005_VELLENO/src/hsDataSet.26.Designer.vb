Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class personaldetailsDataTable
        Inherits Global.System.Data.TypedTableBase(Of personaldetailsRow)
        
        Public Event personaldetailsRowChanging As personaldetailsRowChangeEventHandler
        
        Public Event personaldetailsRowChanged As personaldetailsRowChangeEventHandler
        
        Public Event personaldetailsRowDeleting As personaldetailsRowChangeEventHandler
        
        Public Event personaldetailsRowDeleted As personaldetailsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property datesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndates
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As personaldetailsRow
            Get
                Return CType(Me.Rows(index),personaldetailsRow)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddpersonaldetailsRow(ByVal row As personaldetailsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddpersonaldetailsRow(ByVal field1 As String, ByVal field2 As String, ByVal field3 As String, ByVal field4 As String, ByVal field5 As String, ByVal field6 As String, ByVal dates As String) As personaldetailsRow
            Dim rowpersonaldetailsRow As personaldetailsRow = CType(Me.NewRow,personaldetailsRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, field1, field2, field3, field4, field5, field6, dates}
            rowpersonaldetailsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowpersonaldetailsRow)
            Return rowpersonaldetailsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByid(ByVal id As Integer) As personaldetailsRow
            Return CType(Me.Rows.Find(New Object() {id}),personaldetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As personaldetailsDataTable = CType(MyBase.Clone,personaldetailsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New personaldetailsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnid = MyBase.Columns("id")
            Me.columnfield1 = MyBase.Columns("field1")
            Me.columnfield2 = MyBase.Columns("field2")
            Me.columnfield3 = MyBase.Columns("field3")
            Me.columnfield4 = MyBase.Columns("field4")
            Me.columnfield5 = MyBase.Columns("field5")
            Me.columnfield6 = MyBase.Columns("field6")
            Me.columndates = MyBase.Columns("dates")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnid = New Global.System.Data.DataColumn("id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnid)
            Me.columnfield1 = New Global.System.Data.DataColumn("field1", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfield1)
            Me.columnfield2 = New Global.System.Data.DataColumn("field2", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfield2)
            Me.columnfield3 = New Global.System.Data.DataColumn("field3", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfield3)
            Me.columnfield4 = New Global.System.Data.DataColumn("field4", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfield4)
            Me.columnfield5 = New Global.System.Data.DataColumn("field5", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfield5)
            Me.columnfield6 = New Global.System.Data.DataColumn("field6", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfield6)
            Me.columndates = New Global.System.Data.DataColumn("dates", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndates)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnid}, true))
            Me.columnid.AutoIncrement = true
            Me.columnid.AutoIncrementSeed = -1
            Me.columnid.AutoIncrementStep = -1
            Me.columnid.AllowDBNull = false
            Me.columnid.ReadOnly = true
            Me.columnid.Unique = true
            Me.columnfield1.MaxLength = 200
            Me.columnfield2.MaxLength = 200
            Me.columnfield3.MaxLength = 200
            Me.columnfield4.MaxLength = 200
            Me.columnfield5.MaxLength = 200
            Me.columnfield6.MaxLength = 200
            Me.columndates.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewpersonaldetailsRow() As personaldetailsRow
            Return CType(Me.NewRow,personaldetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New personaldetailsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(personaldetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.personaldetailsRowChangedEvent) Is Nothing) Then
                RaiseEvent personaldetailsRowChanged(Me, New personaldetailsRowChangeEvent(CType(e.Row,personaldetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.personaldetailsRowChangingEvent) Is Nothing) Then
                RaiseEvent personaldetailsRowChanging(Me, New personaldetailsRowChangeEvent(CType(e.Row,personaldetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.personaldetailsRowDeletedEvent) Is Nothing) Then
                RaiseEvent personaldetailsRowDeleted(Me, New personaldetailsRowChangeEvent(CType(e.Row,personaldetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.personaldetailsRowDeletingEvent) Is Nothing) Then
                RaiseEvent personaldetailsRowDeleting(Me, New personaldetailsRowChangeEvent(CType(e.Row,personaldetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovepersonaldetailsRow(ByVal row As personaldetailsRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As hsDataSet = New hsDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "personaldetailsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class itemIssuedPositionDetailsDataTable
        Inherits Global.System.Data.TypedTableBase(Of itemIssuedPositionDetailsRow)
        
        Private columnid As Global.System.Data.DataColumn
        
        Private columnitemIssuedId As Global.System.Data.DataColumn
        
        Private columnreceiverName As Global.System.Data.DataColumn
        
        Private columnreceiverPost As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "itemIssuedPositionDetails"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property idColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnid
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property itemIssuedIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnitemIssuedId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property receiverNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnreceiverName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property receiverPostColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnreceiverPost
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As itemIssuedPositionDetailsRow
            Get
                Return CType(Me.Rows(index),itemIssuedPositionDetailsRow)
            End Get
        End Property
        
        Public Event itemIssuedPositionDetailsRowChanging As itemIssuedPositionDetailsRowChangeEventHandler
        
        Public Event itemIssuedPositionDetailsRowChanged As itemIssuedPositionDetailsRowChangeEventHandler
        
        Public Event itemIssuedPositionDetailsRowDeleting As itemIssuedPositionDetailsRowChangeEventHandler
        
        Public Event itemIssuedPositionDetailsRowDeleted As itemIssuedPositionDetailsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AdditemIssuedPositionDetailsRow(ByVal row As itemIssuedPositionDetailsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AdditemIssuedPositionDetailsRow(ByVal parentitemIssuedRowByFK_itemIssuedPositionDetails_itemIssued As itemIssuedRow, ByVal receiverName As String, ByVal receiverPost As String) As itemIssuedPositionDetailsRow
            Dim rowitemIssuedPositionDetailsRow As itemIssuedPositionDetailsRow = CType(Me.NewRow,itemIssuedPositionDetailsRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Nothing, receiverName, receiverPost}
            If (Not (parentitemIssuedRowByFK_itemIssuedPositionDetails_itemIssued) Is Nothing) Then
                columnValuesArray(1) = parentitemIssuedRowByFK_itemIssuedPositionDetails_itemIssued(0)
            End If
            rowitemIssuedPositionDetailsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowitemIssuedPositionDetailsRow)
            Return rowitemIssuedPositionDetailsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByid(ByVal id As Integer) As itemIssuedPositionDetailsRow
            Return CType(Me.Rows.Find(New Object() {id}),itemIssuedPositionDetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As itemIssuedPositionDetailsDataTable = CType(MyBase.Clone,itemIssuedPositionDetailsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New itemIssuedPositionDetailsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnid = MyBase.Columns("id")
            Me.columnitemIssuedId = MyBase.Columns("itemIssuedId")
            Me.columnreceiverName = MyBase.Columns("receiverName")
            Me.columnreceiverPost = MyBase.Columns("receiverPost")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnid = New Global.System.Data.DataColumn("id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnid)
            Me.columnitemIssuedId = New Global.System.Data.DataColumn("itemIssuedId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnitemIssuedId)
            Me.columnreceiverName = New Global.System.Data.DataColumn("receiverName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnreceiverName)
            Me.columnreceiverPost = New Global.System.Data.DataColumn("receiverPost", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnreceiverPost)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnid}, true))
            Me.columnid.AutoIncrement = true
            Me.columnid.AutoIncrementSeed = -1
            Me.columnid.AutoIncrementStep = -1
            Me.columnid.AllowDBNull = false
            Me.columnid.ReadOnly = true
            Me.columnid.Unique = true
            Me.columnreceiverName.MaxLength = 200
            Me.columnreceiverPost.MaxLength = 200
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewitemIssuedPositionDetailsRow() As itemIssuedPositionDetailsRow
            Return CType(Me.NewRow,itemIssuedPositionDetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New itemIssuedPositionDetailsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(itemIssuedPositionDetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.itemIssuedPositionDetailsRowChangedEvent) Is Nothing) Then
                RaiseEvent itemIssuedPositionDetailsRowChanged(Me, New itemIssuedPositionDetailsRowChangeEvent(CType(e.Row,itemIssuedPositionDetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.itemIssuedPositionDetailsRowChangingEvent) Is Nothing) Then
                RaiseEvent itemIssuedPositionDetailsRowChanging(Me, New itemIssuedPositionDetailsRowChangeEvent(CType(e.Row,itemIssuedPositionDetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.itemIssuedPositionDetailsRowDeletedEvent) Is Nothing) Then
                RaiseEvent itemIssuedPositionDetailsRowDeleted(Me, New itemIssuedPositionDetailsRowChangeEvent(CType(e.Row,itemIssuedPositionDetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.itemIssuedPositionDetailsRowDeletingEvent) Is Nothing) Then
                RaiseEvent itemIssuedPositionDetailsRowDeleting(Me, New itemIssuedPositionDetailsRowChangeEvent(CType(e.Row,itemIssuedPositionDetailsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveitemIssuedPositionDetailsRow(ByVal row As itemIssuedPositionDetailsRow)
            Me.Rows.Remove(row)
        End Sub
        
    End Class
    
End Class
End Namespace
