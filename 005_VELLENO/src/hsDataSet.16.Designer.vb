Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class healthFacilityDetails3DataTable
        Inherits Global.System.Data.TypedTableBase(Of healthFacilityDetails3Row)
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property healthFacilityTypesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhealthFacilityTypes
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property healthFacilityNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhealthFacilityName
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As healthFacilityDetails3Row
            Get
                Return CType(Me.Rows(index),healthFacilityDetails3Row)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddhealthFacilityDetails3Row(ByVal row As healthFacilityDetails3Row)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddhealthFacilityDetails3Row(ByVal parentdistrictRowByFK_healthFacilityDetails_district3 As districtRow, ByVal healthFacilityTypes As Integer, ByVal healthFacilityName As String) As healthFacilityDetails3Row
            Dim rowhealthFacilityDetails3Row As healthFacilityDetails3Row = CType(Me.NewRow,healthFacilityDetails3Row)
            Dim columnValuesArray() As Object = New Object() {Nothing, Nothing, healthFacilityTypes, healthFacilityName}
            If (Not (parentdistrictRowByFK_healthFacilityDetails_district3) Is Nothing) Then
                columnValuesArray(1) = parentdistrictRowByFK_healthFacilityDetails_district3(0)
            End If
            rowhealthFacilityDetails3Row.ItemArray = columnValuesArray
            Me.Rows.Add(rowhealthFacilityDetails3Row)
            Return rowhealthFacilityDetails3Row
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByid(ByVal id As Integer) As healthFacilityDetails3Row
            Return CType(Me.Rows.Find(New Object() {id}),healthFacilityDetails3Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As healthFacilityDetails3DataTable = CType(MyBase.Clone,healthFacilityDetails3DataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New healthFacilityDetails3DataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnid = MyBase.Columns("id")
            Me.columndistricts = MyBase.Columns("districts")
            Me.columnhealthFacilityTypes = MyBase.Columns("healthFacilityTypes")
            Me.columnhealthFacilityName = MyBase.Columns("healthFacilityName")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnid = New Global.System.Data.DataColumn("id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnid)
            Me.columndistricts = New Global.System.Data.DataColumn("districts", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndistricts)
            Me.columnhealthFacilityTypes = New Global.System.Data.DataColumn("healthFacilityTypes", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhealthFacilityTypes)
            Me.columnhealthFacilityName = New Global.System.Data.DataColumn("healthFacilityName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhealthFacilityName)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnid}, true))
            Me.columnid.AutoIncrement = true
            Me.columnid.AutoIncrementSeed = -1
            Me.columnid.AutoIncrementStep = -1
            Me.columnid.AllowDBNull = false
            Me.columnid.ReadOnly = true
            Me.columnid.Unique = true
            Me.columnhealthFacilityName.MaxLength = 200
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewhealthFacilityDetails3Row() As healthFacilityDetails3Row
            Return CType(Me.NewRow,healthFacilityDetails3Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New healthFacilityDetails3Row(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(healthFacilityDetails3Row)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent healthFacilityDetails3RowChanged(Me, New healthFacilityDetails3RowChangeEvent(CType(e.Row,healthFacilityDetails3Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent healthFacilityDetails3RowChanging(Me, New healthFacilityDetails3RowChangeEvent(CType(e.Row,healthFacilityDetails3Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent healthFacilityDetails3RowDeleted(Me, New healthFacilityDetails3RowChangeEvent(CType(e.Row,healthFacilityDetails3Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent healthFacilityDetails3RowDeleting(Me, New healthFacilityDetails3RowChangeEvent(CType(e.Row,healthFacilityDetails3Row), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovehealthFacilityDetails3Row(ByVal row As healthFacilityDetails3Row)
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
            attribute2.FixedValue = "healthFacilityDetails3DataTable"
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
    Partial Public Class itemIssuedDataTable
        Inherits Global.System.Data.TypedTableBase(Of itemIssuedRow)
        
        Private columnid As Global.System.Data.DataColumn
        
        Private columnhfNo As Global.System.Data.DataColumn
        
        Private columnyear As Global.System.Data.DataColumn
        
        Private columnmonth As Global.System.Data.DataColumn
        
        Private columnday As Global.System.Data.DataColumn
        
        Private columndonor As Global.System.Data.DataColumn
        
        Private columnpurchaseNo As Global.System.Data.DataColumn
        
        Private columndistirct As Global.System.Data.DataColumn
        
        Private columnhealthFacilityType As Global.System.Data.DataColumn
        
        Private columnhealthFacilityName As Global.System.Data.DataColumn
        
        Private columnfiscalyear As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "itemIssued"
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
        Public ReadOnly Property hfNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhfNo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property yearColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnyear
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property monthColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnmonth
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property dayColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnday
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property donorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndonor
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property purchaseNoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnpurchaseNo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property distirctColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columndistirct
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property healthFacilityTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhealthFacilityType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property healthFacilityNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnhealthFacilityName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property fiscalyearColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnfiscalyear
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As itemIssuedRow
            Get
                Return CType(Me.Rows(index),itemIssuedRow)
            End Get
        End Property
        
        Public Event itemIssuedRowChanging As itemIssuedRowChangeEventHandler
        
        Public Event itemIssuedRowChanged As itemIssuedRowChangeEventHandler
        
        Public Event itemIssuedRowDeleting As itemIssuedRowChangeEventHandler
        
        Public Event itemIssuedRowDeleted As itemIssuedRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AdditemIssuedRow(ByVal row As itemIssuedRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AdditemIssuedRow(ByVal hfNo As String, ByVal year As String, ByVal month As String, ByVal day As String, ByVal donor As String, ByVal purchaseNo As String, ByVal parentdistrictRowByFK_itemIssued_district As districtRow, ByVal parenthealthFacilityTypeRowByFK_itemIssued_healthFacilityType As healthFacilityTypeRow, ByVal parenthealthFacilityDetailsRowByFK_itemIssued_healthFacilityDetails As healthFacilityDetailsRow, ByVal parentfiscalYearRowByFK_itemIssued_fiscalYear As fiscalYearRow) As itemIssuedRow
            Dim rowitemIssuedRow As itemIssuedRow = CType(Me.NewRow,itemIssuedRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, hfNo, year, month, day, donor, purchaseNo, Nothing, Nothing, Nothing, Nothing}
            If (Not (parentdistrictRowByFK_itemIssued_district) Is Nothing) Then
                columnValuesArray(7) = parentdistrictRowByFK_itemIssued_district(0)
            End If
            If (Not (parenthealthFacilityTypeRowByFK_itemIssued_healthFacilityType) Is Nothing) Then
                columnValuesArray(8) = parenthealthFacilityTypeRowByFK_itemIssued_healthFacilityType(0)
            End If
            If (Not (parenthealthFacilityDetailsRowByFK_itemIssued_healthFacilityDetails) Is Nothing) Then
                columnValuesArray(9) = parenthealthFacilityDetailsRowByFK_itemIssued_healthFacilityDetails(0)
            End If
            If (Not (parentfiscalYearRowByFK_itemIssued_fiscalYear) Is Nothing) Then
                columnValuesArray(10) = parentfiscalYearRowByFK_itemIssued_fiscalYear(0)
            End If
            rowitemIssuedRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowitemIssuedRow)
            Return rowitemIssuedRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByid(ByVal id As Integer) As itemIssuedRow
            Return CType(Me.Rows.Find(New Object() {id}),itemIssuedRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As itemIssuedDataTable = CType(MyBase.Clone,itemIssuedDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New itemIssuedDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnid = MyBase.Columns("id")
            Me.columnhfNo = MyBase.Columns("hfNo")
            Me.columnyear = MyBase.Columns("year")
            Me.columnmonth = MyBase.Columns("month")
            Me.columnday = MyBase.Columns("day")
            Me.columndonor = MyBase.Columns("donor")
            Me.columnpurchaseNo = MyBase.Columns("purchaseNo")
            Me.columndistirct = MyBase.Columns("distirct")
            Me.columnhealthFacilityType = MyBase.Columns("healthFacilityType")
            Me.columnhealthFacilityName = MyBase.Columns("healthFacilityName")
            Me.columnfiscalyear = MyBase.Columns("fiscalyear")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnid = New Global.System.Data.DataColumn("id", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnid)
            Me.columnhfNo = New Global.System.Data.DataColumn("hfNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhfNo)
            Me.columnyear = New Global.System.Data.DataColumn("year", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnyear)
            Me.columnmonth = New Global.System.Data.DataColumn("month", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnmonth)
            Me.columnday = New Global.System.Data.DataColumn("day", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnday)
            Me.columndonor = New Global.System.Data.DataColumn("donor", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndonor)
            Me.columnpurchaseNo = New Global.System.Data.DataColumn("purchaseNo", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnpurchaseNo)
            Me.columndistirct = New Global.System.Data.DataColumn("distirct", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columndistirct)
            Me.columnhealthFacilityType = New Global.System.Data.DataColumn("healthFacilityType", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhealthFacilityType)
            Me.columnhealthFacilityName = New Global.System.Data.DataColumn("healthFacilityName", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnhealthFacilityName)
            Me.columnfiscalyear = New Global.System.Data.DataColumn("fiscalyear", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnfiscalyear)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnid}, true))
            Me.columnid.AutoIncrement = true
            Me.columnid.AutoIncrementSeed = -1
            Me.columnid.AutoIncrementStep = -1
            Me.columnid.AllowDBNull = false
            Me.columnid.ReadOnly = true
            Me.columnid.Unique = true
            Me.columnhfNo.MaxLength = 50
            Me.columnyear.MaxLength = 50
            Me.columnmonth.MaxLength = 50
            Me.columnday.MaxLength = 50
            Me.columndonor.MaxLength = 200
            Me.columnpurchaseNo.MaxLength = 50
            Me.columnfiscalyear.MaxLength = 50
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewitemIssuedRow() As itemIssuedRow
            Return CType(Me.NewRow,itemIssuedRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New itemIssuedRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(itemIssuedRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent itemIssuedRowChanged(Me, New itemIssuedRowChangeEvent(CType(e.Row,itemIssuedRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent itemIssuedRowChanging(Me, New itemIssuedRowChangeEvent(CType(e.Row,itemIssuedRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent itemIssuedRowDeleted(Me, New itemIssuedRowChangeEvent(CType(e.Row,itemIssuedRow), e.Action))
        End Sub
        
    End Class
    
End Class
End Namespace
