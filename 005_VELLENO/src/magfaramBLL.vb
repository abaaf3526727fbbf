' Exposes an insert operation and a per-id sum query over the magfaramdetails table adapter,
' marked as a data object so data-bound controls can find them. Both methods reach the database
' through the adapter property, which every call on one instance shares.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.ComponentModel
Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class magfaramBLL
    Private _magfaramdetailstableadapter As hsDataSetTableAdapters.magfaramdetailsTableAdapter = Nothing
    Protected ReadOnly Property adapter() As hsDataSetTableAdapters.magfaramdetailsTableAdapter
        Get
            ' The adapter is created on first use and then reused by later calls on the same
            ' instance.
            If _magfaramdetailstableadapter Is Nothing Then
                _magfaramdetailstableadapter = New hsDataSetTableAdapters.magfaramdetailsTableAdapter()
            End If
            Return _magfaramdetailstableadapter
        End Get
    End Property

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Insert, True)> _
    Public Function insertissued(ByVal itemreceivedid As Integer, ByVal itemname As Integer, ByVal stock As String, ByVal unit As String) As Object
        ' Arguments are passed to InsertQuery in the same order, and its result is returned
        ' unchanged as Object.
        Return adapter.InsertQuery(itemreceivedid, itemname, stock, unit)
    End Function
    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.[Select], False)> _
    Public Function sumbyid(ByVal id As Integer) As Object
        ' Whatever the adapter's sums query yields for this id is returned as Object, so callers
        ' must cast it.
        Return adapter.sums(id)
    End Function
End Class
End Namespace
