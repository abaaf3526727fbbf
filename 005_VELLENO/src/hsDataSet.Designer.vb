Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class districtDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Public Default ReadOnly Property Item(ByVal index As Integer) As districtRow
            Get
                Return CType(Me.Rows(index),districtRow)
            End Get
        End Property
        
        Public Event districtRowChanging As districtRowChangeEventHandler
        
        Public Event districtRowDeleting As districtRowChangeEventHandler
        
        Public Event districtRowDeleted As districtRowChangeEventHandler
        
    End Class
    
End Class
End Namespace
