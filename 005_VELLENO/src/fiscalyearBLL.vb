' Exposes the fiscalYear3 table to data-bound controls through one select method, which returns
' the adapter's GetData result.
Imports Microsoft.VisualBasic
Imports System

Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class fiscalyearBLL


    Private _fiscalyeartableadapter As hsDataSetTableAdapters.fiscalYear3TableAdapter = Nothing
    Protected ReadOnly Property adapter() As hsDataSetTableAdapters.fiscalYear3TableAdapter
        Get
            ' The adapter is created on first access and reused by later calls on the same
            ' instance.
            If _fiscalyeartableadapter Is Nothing Then
                _fiscalyeartableadapter = New hsDataSetTableAdapters.fiscalYear3TableAdapter()
            End If
            Return _fiscalyeartableadapter
        End Get
    End Property

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.[Select], True)> _
    Public Function currentfiscalyear() As hsDataSet.fiscalYear3DataTable
        Return adapter.GetData()
    End Function
End Class
End Namespace
