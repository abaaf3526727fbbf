' Business layer over the issued-details adapter: sumbyid gives the adapter's sums result for an
' id, which LIMS_Load counts as stock out, and insertissued adds a row through InsertQuery. One
' adapter, built on first use, serves both methods of an instance.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports VELLENO.hsDataSetTableAdapters

Namespace VELLENO
  <System.ComponentModel.DataObject()> _
  Public Class itemissueddetailsBLL
    
    Private _itemissueddetailstableadapter As itemIssuedDetailsTableAdapter = Nothing
    Protected ReadOnly Property adapter() As itemIssuedDetailsTableAdapter
      Get
        If (_itemissueddetailstableadapter Is Nothing) Then
          _itemissueddetailstableadapter = New itemIssuedDetailsTableAdapter()
        End If
        Return _itemissueddetailstableadapter
      End Get
    End Property

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.[Select], False)> _
    Public Function sumbyid(ByVal id As Integer) As Object
      ' The result stays Object; LIMS_Load turns it into a String and counts an empty sum as 0.
      Return adapter.sums(id)
    End Function

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Insert, True)> _
    Public Function insertissued(ByVal itemreceivedid As Int32, ByVal itemname As Int32, ByVal stock As String, ByVal unit As String, ByVal stockrefno As String) As Object
      ' The five arguments reach InsertQuery in this order, and stock goes as text without
      ' conversion. Nothing is checked here, and InsertQuery's result is returned as Object.
      Return adapter.InsertQuery(itemreceivedid, itemname, stock, unit, stockrefno)
    End Function

  End Class
End Namespace
