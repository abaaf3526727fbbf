' Exposes the currentDistrict table to data-bound controls by creating one table adapter per
' instance on first use and returning all rows from its GetData query.
Option Strict On
Option Explicit On
Imports System.ComponentModel


Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class currentDistrictBLL
    Private _currentdistricttableadapter As VELLENO.hsDataSetTableAdapters.currentDistrictTableAdapter = Nothing
    Protected ReadOnly Property adapter() As VELLENO.hsDataSetTableAdapters.currentDistrictTableAdapter
        Get
            ' Created on first access, then reused by later calls on this object.
            If (_currentdistricttableadapter Is Nothing) Then
                _currentdistricttableadapter = New VELLENO.hsDataSetTableAdapters.currentDistrictTableAdapter()
            End If
            Return _currentdistricttableadapter
        End Get
    End Property
    ''' <summary>
    ''' Marked as the default Select method for data-source designers.
    ''' </summary>
    <System.ComponentModel.DataObjectMethodAttribute(DataObjectMethodType.[Select], True)> _
    Public Function findall() As hsDataSet.currentDistrictDataTable
        Return adapter.GetData()
    End Function

End Class
End Namespace
