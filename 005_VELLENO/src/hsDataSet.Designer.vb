Option Strict Off
Option Explicit On

Namespace VELLENO
Partial Public Class hsDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class districtDataTable
        Public Event districtRowChanging As districtRowChangeEventHandler
        
        Public Event districtRowDeleting As districtRowChangeEventHandler
        
        Public Event districtRowDeleted As districtRowChangeEventHandler
        
    End Class
    
End Class
End Namespace
