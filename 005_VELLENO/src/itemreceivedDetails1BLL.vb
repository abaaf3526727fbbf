' Inserts received-item detail rows through a second received-details adapter type. Its
' InsertQuery takes stock, unit and stock reference as well as the two ids, unlike the
' two-argument insert in itemreceiveddetailsBLL.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports VELLENO.hsDataSetTableAdapters

Namespace VELLENO
  <System.ComponentModel.DataObject()> _
  Public Class itemreceiveddetails1BLL
    
    Private _itemreceiveddetailstableadapter As itemReceivedDetails1TableAdapter = Nothing
    Protected ReadOnly Property adapter() As itemReceivedDetails1TableAdapter
      Get
        ' The adapter is created on the first call and reused by later inserts on the same
        ' instance.
        If (_itemreceiveddetailstableadapter Is Nothing) Then
          _itemreceiveddetailstableadapter = New itemReceivedDetails1TableAdapter()
        End If
        Return _itemreceiveddetailstableadapter
      End Get
    End Property

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Insert, True)> _
    Public Function insertreceived(ByVal itemreceivedid As Int32, ByVal itemname As Int32, ByVal stock As String, ByVal unit As String, ByVal stockrefno As String) As Object

      Return adapter.InsertQuery(itemreceivedid, itemname, stock, unit, stockrefno)
    End Function
  End Class
End Namespace
