Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    Partial Public Class healthFacilityDetails3RowChangeEvent
        Inherits Global.System.EventArgs
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As healthFacilityDetails3Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemIssuedRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemIssuedRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemIssuedRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemIssuedRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemIssuedDetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemIssuedDetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemIssuedDetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemIssuedDetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class openingBalanceRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As openingBalanceRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As openingBalanceRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As openingBalanceRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class openingBalance1RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As openingBalance1Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As openingBalance1Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As openingBalance1Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class groupDetails2RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As groupDetails2Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As groupDetails2Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As groupDetails2Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemReceivedRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemReceivedRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemReceivedRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemReceivedRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemReceivedDetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemReceivedDetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemReceivedDetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemReceivedDetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemDisposed1RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemDisposed1Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemDisposed1Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemDisposed1Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemDisposeDetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemDisposeDetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemDisposeDetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemDisposeDetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class backupstatusRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As backupstatusRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As backupstatusRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As backupstatusRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class DataTable1RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DataTable1Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As DataTable1Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As DataTable1Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemReceivedDetails1RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemReceivedDetails1Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemReceivedDetails1Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemReceivedDetails1Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class DataTable2RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DataTable2Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As DataTable2Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As DataTable2Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class currentDistrictRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As currentDistrictRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As currentDistrictRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As currentDistrictRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class currentDistrict1RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As currentDistrict1Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As currentDistrict1Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As currentDistrict1Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class personaldetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As personaldetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As personaldetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As personaldetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemIssuedPositionDetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemIssuedPositionDetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemIssuedPositionDetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemIssuedPositionDetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemReceivedDetails2RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemReceivedDetails2Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemReceivedDetails2Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemReceivedDetails2Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class groupDetails3RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As groupDetails3Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As groupDetails3Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As groupDetails3Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemPurchaseRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemPurchaseRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemPurchaseRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemPurchaseRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemPurchaseDetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemPurchaseDetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemPurchaseDetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemPurchaseDetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemExpireRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemExpireRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemExpireRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemExpireRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemExpireDetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemExpireDetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemExpireDetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemExpireDetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class DataTable3RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As DataTable3Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As DataTable3Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As DataTable3Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class magfaramRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As magfaramRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As magfaramRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As magfaramRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class magfaramdetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As magfaramdetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As magfaramdetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As magfaramdetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class magfaramPersonalDetailsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As magfaramPersonalDetailsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As magfaramPersonalDetailsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As magfaramPersonalDetailsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class monthRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As monthRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As monthRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As monthRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class month1RowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As month1Row
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As month1Row, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As month1Row
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class unitrateRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As unitrateRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As unitrateRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As unitrateRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Represents the method that will handle the DataTable1RowChanging, DataTable1RowChanged, DataTable1RowDeleting, and DataTable1RowDeleted events.
    '''</summary>
    Public Delegate Sub DataTable1RowChangeEventHandler(ByVal sender As Object, ByVal e As DataTable1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the DataTable2RowChanging, DataTable2RowChanged, DataTable2RowDeleting, and DataTable2RowDeleted events.
    '''</summary>
    Public Delegate Sub DataTable2RowChangeEventHandler(ByVal sender As Object, ByVal e As DataTable2RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the DataTable3RowChanging, DataTable3RowChanged, DataTable3RowDeleting, and DataTable3RowDeleted events.
    '''</summary>
    Public Delegate Sub DataTable3RowChangeEventHandler(ByVal sender As Object, ByVal e As DataTable3RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the Table_1RowChanging, Table_1RowChanged, Table_1RowDeleting, and Table_1RowDeleted events.
    '''</summary>
    Public Delegate Sub Table_1RowChangeEventHandler(ByVal sender As Object, ByVal e As Table_1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the backupstatusRowChanging, backupstatusRowChanged, backupstatusRowDeleting, and backupstatusRowDeleted events.
    '''</summary>
    Public Delegate Sub backupstatusRowChangeEventHandler(ByVal sender As Object, ByVal e As backupstatusRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the currentDistrict1RowChanging, currentDistrict1RowChanged, currentDistrict1RowDeleting, and currentDistrict1RowDeleted events.
    '''</summary>
    Public Delegate Sub currentDistrict1RowChangeEventHandler(ByVal sender As Object, ByVal e As currentDistrict1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the currentDistrictRowChanging, currentDistrictRowChanged, currentDistrictRowDeleting, and currentDistrictRowDeleted events.
    '''</summary>
    Public Delegate Sub currentDistrictRowChangeEventHandler(ByVal sender As Object, ByVal e As currentDistrictRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the districtRowChanging, districtRowChanged, districtRowDeleting, and districtRowDeleted events.
    '''</summary>
    Public Delegate Sub districtRowChangeEventHandler(ByVal sender As Object, ByVal e As districtRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the donorsRowChanging, donorsRowChanged, donorsRowDeleting, and donorsRowDeleted events.
    '''</summary>
    Public Delegate Sub donorsRowChangeEventHandler(ByVal sender As Object, ByVal e As donorsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the fiscalYear1RowChanging, fiscalYear1RowChanged, fiscalYear1RowDeleting, and fiscalYear1RowDeleted events.
    '''</summary>
    Public Delegate Sub fiscalYear1RowChangeEventHandler(ByVal sender As Object, ByVal e As fiscalYear1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the fiscalYear2RowChanging, fiscalYear2RowChanged, fiscalYear2RowDeleting, and fiscalYear2RowDeleted events.
    '''</summary>
    Public Delegate Sub fiscalYear2RowChangeEventHandler(ByVal sender As Object, ByVal e As fiscalYear2RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the fiscalYear3RowChanging, fiscalYear3RowChanged, fiscalYear3RowDeleting, and fiscalYear3RowDeleted events.
    '''</summary>
    Public Delegate Sub fiscalYear3RowChangeEventHandler(ByVal sender As Object, ByVal e As fiscalYear3RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the fiscalYearRowChanging, fiscalYearRowChanged, fiscalYearRowDeleting, and fiscalYearRowDeleted events.
    '''</summary>
    Public Delegate Sub fiscalYearRowChangeEventHandler(ByVal sender As Object, ByVal e As fiscalYearRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the groupDetails1RowChanging, groupDetails1RowChanged, groupDetails1RowDeleting, and groupDetails1RowDeleted events.
    '''</summary>
    Public Delegate Sub groupDetails1RowChangeEventHandler(ByVal sender As Object, ByVal e As groupDetails1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the groupDetails2RowChanging, groupDetails2RowChanged, groupDetails2RowDeleting, and groupDetails2RowDeleted events.
    '''</summary>
    Public Delegate Sub groupDetails2RowChangeEventHandler(ByVal sender As Object, ByVal e As groupDetails2RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the groupDetails3RowChanging, groupDetails3RowChanged, groupDetails3RowDeleting, and groupDetails3RowDeleted events.
    '''</summary>
    Public Delegate Sub groupDetails3RowChangeEventHandler(ByVal sender As Object, ByVal e As groupDetails3RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the groupDetailsRowChanging, groupDetailsRowChanged, groupDetailsRowDeleting, and groupDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub groupDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As groupDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the groupNameRowChanging, groupNameRowChanged, groupNameRowDeleting, and groupNameRowDeleted events.
    '''</summary>
    Public Delegate Sub groupNameRowChangeEventHandler(ByVal sender As Object, ByVal e As groupNameRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the healthFacilityDetails1RowChanging, healthFacilityDetails1RowChanged, healthFacilityDetails1RowDeleting, and healthFacilityDetails1RowDeleted events.
    '''</summary>
    Public Delegate Sub healthFacilityDetails1RowChangeEventHandler(ByVal sender As Object, ByVal e As healthFacilityDetails1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the healthFacilityDetails2RowChanging, healthFacilityDetails2RowChanged, healthFacilityDetails2RowDeleting, and healthFacilityDetails2RowDeleted events.
    '''</summary>
    Public Delegate Sub healthFacilityDetails2RowChangeEventHandler(ByVal sender As Object, ByVal e As healthFacilityDetails2RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the healthFacilityDetails3RowChanging, healthFacilityDetails3RowChanged, healthFacilityDetails3RowDeleting, and healthFacilityDetails3RowDeleted events.
    '''</summary>
    Public Delegate Sub healthFacilityDetails3RowChangeEventHandler(ByVal sender As Object, ByVal e As healthFacilityDetails3RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the healthFacilityDetailsRowChanging, healthFacilityDetailsRowChanged, healthFacilityDetailsRowDeleting, and healthFacilityDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub healthFacilityDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As healthFacilityDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the healthFacilityRowChanging, healthFacilityRowChanged, healthFacilityRowDeleting, and healthFacilityRowDeleted events.
    '''</summary>
    Public Delegate Sub healthFacilityRowChangeEventHandler(ByVal sender As Object, ByVal e As healthFacilityRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the healthFacilityTypeRowChanging, healthFacilityTypeRowChanged, healthFacilityTypeRowDeleting, and healthFacilityTypeRowDeleted events.
    '''</summary>
    Public Delegate Sub healthFacilityTypeRowChangeEventHandler(ByVal sender As Object, ByVal e As healthFacilityTypeRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemDisposeDetailsRowChanging, itemDisposeDetailsRowChanged, itemDisposeDetailsRowDeleting, and itemDisposeDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub itemDisposeDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As itemDisposeDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemDisposed1RowChanging, itemDisposed1RowChanged, itemDisposed1RowDeleting, and itemDisposed1RowDeleted events.
    '''</summary>
    Public Delegate Sub itemDisposed1RowChangeEventHandler(ByVal sender As Object, ByVal e As itemDisposed1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemDisposedRowChanging, itemDisposedRowChanged, itemDisposedRowDeleting, and itemDisposedRowDeleted events.
    '''</summary>
    Public Delegate Sub itemDisposedRowChangeEventHandler(ByVal sender As Object, ByVal e As itemDisposedRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemExpireDetailsRowChanging, itemExpireDetailsRowChanged, itemExpireDetailsRowDeleting, and itemExpireDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub itemExpireDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As itemExpireDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemExpireRowChanging, itemExpireRowChanged, itemExpireRowDeleting, and itemExpireRowDeleted events.
    '''</summary>
    Public Delegate Sub itemExpireRowChangeEventHandler(ByVal sender As Object, ByVal e As itemExpireRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemIssuedDetailsRowChanging, itemIssuedDetailsRowChanged, itemIssuedDetailsRowDeleting, and itemIssuedDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub itemIssuedDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As itemIssuedDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemIssuedPositionDetailsRowChanging, itemIssuedPositionDetailsRowChanged, itemIssuedPositionDetailsRowDeleting, and itemIssuedPositionDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub itemIssuedPositionDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As itemIssuedPositionDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemIssuedRowChanging, itemIssuedRowChanged, itemIssuedRowDeleting, and itemIssuedRowDeleted events.
    '''</summary>
    Public Delegate Sub itemIssuedRowChangeEventHandler(ByVal sender As Object, ByVal e As itemIssuedRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemPurchaseDetailsRowChanging, itemPurchaseDetailsRowChanged, itemPurchaseDetailsRowDeleting, and itemPurchaseDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub itemPurchaseDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As itemPurchaseDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemPurchaseRowChanging, itemPurchaseRowChanged, itemPurchaseRowDeleting, and itemPurchaseRowDeleted events.
    '''</summary>
    Public Delegate Sub itemPurchaseRowChangeEventHandler(ByVal sender As Object, ByVal e As itemPurchaseRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemReceivedDetails1RowChanging, itemReceivedDetails1RowChanged, itemReceivedDetails1RowDeleting, and itemReceivedDetails1RowDeleted events.
    '''</summary>
    Public Delegate Sub itemReceivedDetails1RowChangeEventHandler(ByVal sender As Object, ByVal e As itemReceivedDetails1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemReceivedDetails2RowChanging, itemReceivedDetails2RowChanged, itemReceivedDetails2RowDeleting, and itemReceivedDetails2RowDeleted events.
    '''</summary>
    Public Delegate Sub itemReceivedDetails2RowChangeEventHandler(ByVal sender As Object, ByVal e As itemReceivedDetails2RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemReceivedDetailsRowChanging, itemReceivedDetailsRowChanged, itemReceivedDetailsRowDeleting, and itemReceivedDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub itemReceivedDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As itemReceivedDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemReceivedPersonDetailsRowChanging, itemReceivedPersonDetailsRowChanged, itemReceivedPersonDetailsRowDeleting, and itemReceivedPersonDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub itemReceivedPersonDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As itemReceivedPersonDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the itemReceivedRowChanging, itemReceivedRowChanged, itemReceivedRowDeleting, and itemReceivedRowDeleted events.
    '''</summary>
    Public Delegate Sub itemReceivedRowChangeEventHandler(ByVal sender As Object, ByVal e As itemReceivedRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the magfaramPersonalDetailsRowChanging, magfaramPersonalDetailsRowChanged, magfaramPersonalDetailsRowDeleting, and magfaramPersonalDetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub magfaramPersonalDetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As magfaramPersonalDetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the magfaramRowChanging, magfaramRowChanged, magfaramRowDeleting, and magfaramRowDeleted events.
    '''</summary>
    Public Delegate Sub magfaramRowChangeEventHandler(ByVal sender As Object, ByVal e As magfaramRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the magfaramdetailsRowChanging, magfaramdetailsRowChanged, magfaramdetailsRowDeleting, and magfaramdetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub magfaramdetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As magfaramdetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the month1RowChanging, month1RowChanged, month1RowDeleting, and month1RowDeleted events.
    '''</summary>
    Public Delegate Sub month1RowChangeEventHandler(ByVal sender As Object, ByVal e As month1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the monthRowChanging, monthRowChanged, monthRowDeleting, and monthRowDeleted events.
    '''</summary>
    Public Delegate Sub monthRowChangeEventHandler(ByVal sender As Object, ByVal e As monthRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the officeNameRowChanging, officeNameRowChanged, officeNameRowDeleting, and officeNameRowDeleted events.
    '''</summary>
    Public Delegate Sub officeNameRowChangeEventHandler(ByVal sender As Object, ByVal e As officeNameRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the openingBalanceRowChanging, openingBalanceRowChanged, openingBalanceRowDeleting, and openingBalanceRowDeleted events.
    '''</summary>
    Public Delegate Sub openingBalanceRowChangeEventHandler(ByVal sender As Object, ByVal e As openingBalanceRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the openingBalance1RowChanging, openingBalance1RowChanged, openingBalance1RowDeleting, and openingBalance1RowDeleted events.
    '''</summary>
    Public Delegate Sub openingBalance1RowChangeEventHandler(ByVal sender As Object, ByVal e As openingBalance1RowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the personaldetailsRowChanging, personaldetailsRowChanged, personaldetailsRowDeleting, and personaldetailsRowDeleted events.
    '''</summary>
    Public Delegate Sub personaldetailsRowChangeEventHandler(ByVal sender As Object, ByVal e As personaldetailsRowChangeEvent)
    
    '''<summary>
    '''Represents the method that will handle the unitrateRowChanging, unitrateRowChanged, unitrateRowDeleting, and unitrateRowDeleted events.
    '''</summary>
    Public Delegate Sub unitrateRowChangeEventHandler(ByVal sender As Object, ByVal e As unitrateRowChangeEvent)
    
End Class
End Namespace
