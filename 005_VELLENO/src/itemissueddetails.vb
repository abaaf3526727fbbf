' Wraps the issued-details adapter so a caller can get its per-id sums result. The adapter is
' built on first use and kept for this instance's lifetime.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports VELLENO.hsDataSetTableAdapters

Namespace VELLENO
  <System.ComponentModel.DataObject()> _
  Public Class itemissueddetails
    
    Private _itemissueddetailstableadapter As itemIssuedDetailsTableAdapter = Nothing
    Protected ReadOnly Property adapter() As itemIssuedDetailsTableAdapter
      Get
        ' The first read of adapter creates it, and later reads on the same instance reuse it.
        If (_itemissueddetailstableadapter Is Nothing) Then
          _itemissueddetailstableadapter = New itemIssuedDetailsTableAdapter()
        End If
        Return _itemissueddetailstableadapter
      End Get
    End Property

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.[Select], False)> _
    Public Function sumbyid(ByVal id As Integer) As Object
      ' The adapter's result is passed back unchanged as Object, with no conversion or empty-value
      ' handling here.
      Return adapter.sums(id)
    End Function

  End Class
End Namespace
