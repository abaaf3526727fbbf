Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class magfaramdetailsDataTable
        Inherits Global.System.Data.TypedTableBase(Of magfaramdetailsRow)
        
        Private columnid As Global.System.Data.DataColumn
        
        Private columnitemIssuedId As Global.System.Data.DataColumn
        
        Private columnitemId As Global.System.Data.DataColumn
        
        Private columnstockBookNo As Global.System.Data.DataColumn
        
        Private columnstockRefNo As Global.System.Data.DataColumn
        
        Private columnspecification As Global.System.Data.DataColumn
        
        Private columnissueQuantity As Global.System.Data.DataColumn
        
        Private columnunit As Global.System.Data.DataColumn
        
        Private columnremark As Global.System.Data.DataColumn
        
        Private columnitemName As Global.System.Data.DataColumn
        
        Private columnissueQuantityIssued As Global.System.Data.DataColumn
        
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
        Public ReadOnly Property itemIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnitemId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property stockBookNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstockBookNo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property stockRefNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnstockRefNo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property specificationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnspecification
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property issueQuantityColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnissueQuantity
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property unitColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnunit
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property remarkColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnremark
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property itemNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnitemName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property issueQuantityIssuedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnissueQuantityIssued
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As magfaramdetailsRow
            Get
                Return CType(Me.Rows(index),magfaramdetailsRow)
            End Get
        End Property
        
        Public Event magfaramdetailsRowChanging As magfaramdetailsRowChangeEventHandler
        
        Public Event magfaramdetailsRowChanged As magfaramdetailsRowChangeEventHandler
        
        Public Event magfaramdetailsRowDeleting As magfaramdetailsRowChangeEventHandler
        
        Public Event magfaramdetailsRowDeleted As magfaramdetailsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddmagfaramdetailsRow(ByVal row As magfaramdetailsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddmagfaramdetailsRow(ByVal parentmagfaramRowByFK_magfaramdetails_magfaram As magfaramRow, ByVal parentopeningBalanceRowByFK_magfaramdetails_openingBalance As openingBalanceRow, ByVal stockBookNo As String, ByVal stockRefNo As String, ByVal specification As String, ByVal issueQuantity As Integer, ByVal unit As String, ByVal remark As String, ByVal itemName As String, ByVal issueQuantityIssued As Integer) As magfaramdetailsRow
            Dim rowmagfaramdetailsRow As magfaramdetailsRow = CType(Me.NewRow,magfaramdetailsRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Nothing, Nothing, stockBookNo, stockRefNo, specification, issueQuantity, unit, remark, itemName, issueQuantityIssued}
            If (Not (parentmagfaramRowByFK_magfaramdetails_magfaram) Is Nothing) Then
                columnValuesArray(1) = parentmagfaramRowByFK_magfaramdetails_magfaram(0)
            End If
            If (Not (parentopeningBalanceRowByFK_magfaramdetails_openingBalance) Is Nothing) Then
                columnValuesArray(2) = parentopeningBalanceRowByFK_magfaramdetails_openingBalance(0)
            End If
            rowmagfaramdetailsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowmagfaramdetailsRow)
            Return rowmagfaramdetailsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByid(ByVal id As Integer) As magfaramdetailsRow
            Return CType(Me.Rows.Find(New Object() {id}),magfaramdetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As magfaramdetailsDataTable = CType(MyBase.Clone,magfaramdetailsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New magfaramdetailsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnid = MyBase.Columns("id")
            Me.columnitemIssuedId = MyBase.Columns("itemIssuedId")
            Me.columnitemId = MyBase.Columns("itemId")
            Me.columnstockBookNo = MyBase.Columns("stockBookNo")
            Me.columnstockRefNo = MyBase.Columns("stockRefNo")
            Me.columnspecification = MyBase.Columns("specification")
            Me.columnissueQuantity = MyBase.Columns("issueQuantity")
            Me.columnunit = MyBase.Columns("unit")
            Me.columnremark = MyBase.Columns("remark")
            Me.columnitemName = MyBase.Columns("itemName")
            Me.columnissueQuantityIssued = MyBase.Columns("issueQuantityIssued")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnid = New Global.System.Data.DataColumn("id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnid)
            Me.columnitemIssuedId = New Global.System.Data.DataColumn("itemIssuedId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnitemIssuedId)
            Me.columnitemId = New Global.System.Data.DataColumn("itemId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnitemId)
            Me.columnstockBookNo = New Global.System.Data.DataColumn("stockBookNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnstockBookNo)
            Me.columnstockRefNo = New Global.System.Data.DataColumn("stockRefNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnstockRefNo)
            Me.columnspecification = New Global.System.Data.DataColumn("specification", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnspecification)
            Me.columnissueQuantity = New Global.System.Data.DataColumn("issueQuantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnissueQuantity)
            Me.columnunit = New Global.System.Data.DataColumn("unit", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnunit)
            Me.columnremark = New Global.System.Data.DataColumn("remark", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnremark)
            Me.columnitemName = New Global.System.Data.DataColumn("itemName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnitemName)
            Me.columnissueQuantityIssued = New Global.System.Data.DataColumn("issueQuantityIssued", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnissueQuantityIssued)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnid}, true))
            Me.columnid.AutoIncrement = true
            Me.columnid.AutoIncrementSeed = -1
            Me.columnid.AutoIncrementStep = -1
            Me.columnid.AllowDBNull = false
            Me.columnid.ReadOnly = true
            Me.columnid.Unique = true
            Me.columnstockBookNo.MaxLength = 50
            Me.columnstockRefNo.MaxLength = 50
            Me.columnspecification.MaxLength = 200
            Me.columnissueQuantity.DefaultValue = CType(0,Integer)
            Me.columnunit.MaxLength = 50
            Me.columnremark.MaxLength = 200
            Me.columnitemName.MaxLength = 200
            Me.columnissueQuantityIssued.DefaultValue = CType(0,Integer)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewmagfaramdetailsRow() As magfaramdetailsRow
            Return CType(Me.NewRow,magfaramdetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New magfaramdetailsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(magfaramdetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent magfaramdetailsRowChanged(Me, New magfaramdetailsRowChangeEvent(CType(e.Row,magfaramdetailsRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent magfaramdetailsRowChanging(Me, New magfaramdetailsRowChangeEvent(CType(e.Row,magfaramdetailsRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent magfaramdetailsRowDeleted(Me, New magfaramdetailsRowChangeEvent(CType(e.Row,magfaramdetailsRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent magfaramdetailsRowDeleting(Me, New magfaramdetailsRowChangeEvent(CType(e.Row,magfaramdetailsRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovemagfaramdetailsRow(ByVal row As magfaramdetailsRow)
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
            attribute2.FixedValue = "magfaramdetailsDataTable"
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
        
        Private Sub magfaramdetailsDataTable_magfaramdetailsRowChanging(ByVal sender As Object, ByVal e As magfaramdetailsRowChangeEvent) Handles Me.magfaramdetailsRowChanging
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class magfaramPersonalDetailsDataTable
        Inherits Global.System.Data.TypedTableBase(Of magfaramPersonalDetailsRow)
        
        Private columnid As Global.System.Data.DataColumn
        
        Private columnitemIssuedId As Global.System.Data.DataColumn
        
        Private columnreceiverName As Global.System.Data.DataColumn
        
        Private columnreceiverPost As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "magfaramPersonalDetails"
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As magfaramPersonalDetailsRow
            Get
                Return CType(Me.Rows(index),magfaramPersonalDetailsRow)
            End Get
        End Property
        
        Public Event magfaramPersonalDetailsRowChanging As magfaramPersonalDetailsRowChangeEventHandler
        
        Public Event magfaramPersonalDetailsRowChanged As magfaramPersonalDetailsRowChangeEventHandler
        
        Public Event magfaramPersonalDetailsRowDeleting As magfaramPersonalDetailsRowChangeEventHandler
        
        Public Event magfaramPersonalDetailsRowDeleted As magfaramPersonalDetailsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddmagfaramPersonalDetailsRow(ByVal row As magfaramPersonalDetailsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddmagfaramPersonalDetailsRow(ByVal itemIssuedId As Integer, ByVal receiverName As String, ByVal receiverPost As String) As magfaramPersonalDetailsRow
            Dim rowmagfaramPersonalDetailsRow As magfaramPersonalDetailsRow = CType(Me.NewRow,magfaramPersonalDetailsRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, itemIssuedId, receiverName, receiverPost}
            rowmagfaramPersonalDetailsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowmagfaramPersonalDetailsRow)
            Return rowmagfaramPersonalDetailsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByid(ByVal id As Integer) As magfaramPersonalDetailsRow
            Return CType(Me.Rows.Find(New Object() {id}),magfaramPersonalDetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As magfaramPersonalDetailsDataTable = CType(MyBase.Clone,magfaramPersonalDetailsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New magfaramPersonalDetailsDataTable()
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
        Public Function NewmagfaramPersonalDetailsRow() As magfaramPersonalDetailsRow
            Return CType(Me.NewRow,magfaramPersonalDetailsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New magfaramPersonalDetailsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(magfaramPersonalDetailsRow)
        End Function
        
    End Class
    
End Class
End Namespace
