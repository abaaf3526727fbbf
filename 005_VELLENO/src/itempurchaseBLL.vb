' Business layer that inserts purchase detail rows through an adapter built on first use. Its one
' method forwards its three arguments to the adapter's InsertQuery and returns that call's result.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports VELLENO.hsDataSetTableAdapters

Namespace VELLENO
  <System.ComponentModel.DataObject()> _
  Public Class itempurchaseBLL
    
    Private _itempurchasedetailstableadapter As itemPurchaseDetailsTableAdapter = Nothing
    Protected ReadOnly Property adapter() As itemPurchaseDetailsTableAdapter
      Get
        If (_itempurchasedetailstableadapter Is Nothing) Then
          _itempurchasedetailstableadapter = New itemPurchaseDetailsTableAdapter()
        End If
        Return _itempurchasedetailstableadapter
      End Get
    End Property

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Insert, True)> _
    Public Function insertpurchase(ByVal itempurchaseid As Int32, ByVal itemname As Int32, ByVal unit As String) As Object

      ' Arguments are not checked here, so an exception from InsertQuery reaches the caller
      ' unchanged.
      Return adapter.InsertQuery(itempurchaseid, itemname, unit)
    End Function

  End Class
End Namespace
