' Exposes the personaldetails table to data-bound controls through a table adapter. The adapter
' property creates the adapter on first use and reuses that same instance on later calls.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.ComponentModel

Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class personalBLL

    Private _personaltableadapter As hsDataSetTableAdapters.personaldetailsTableAdapter = Nothing
    Protected ReadOnly Property adapter() As hsDataSetTableAdapters.personaldetailsTableAdapter
        Get
            If _personaltableadapter Is Nothing Then
                _personaltableadapter = New hsDataSetTableAdapters.personaldetailsTableAdapter()
            End If
            Return _personaltableadapter
        End Get
    End Property

    ''' <summary>
    ''' The True flag marks this as the default Select method, so data source wizards choose it.
    ''' </summary>
    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.[Select], True)> _
    Public Function personaldetail() As hsDataSet.personaldetailsDataTable
        ' GetData returns a newly filled table on each call.
        Return adapter.GetData()
    End Function

End Class
End Namespace
