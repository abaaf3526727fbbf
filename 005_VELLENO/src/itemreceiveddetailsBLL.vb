' Business layer over the received-details adapter. sumbyid returns the adapter's per-id sum,
' which LIMS_Load adds to the opening balance. insertreceived writes a new row through the
' adapter's Update, not through a direct insert query. Both methods share one adapter per
' instance, built on first use.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports VELLENO.hsDataSetTableAdapters

Namespace VELLENO
  <System.ComponentModel.DataObject()> _
  Public Class itemreceiveddetailsBLL
    
    Private _itemreceiveddetailstableadapter As itemReceivedDetailsTableAdapter = Nothing
    Protected ReadOnly Property adapter() As itemReceivedDetailsTableAdapter
      Get
        If (_itemreceiveddetailstableadapter Is Nothing) Then
          _itemreceiveddetailstableadapter = New itemReceivedDetailsTableAdapter()
        End If
        Return _itemreceiveddetailstableadapter
      End Get
    End Property

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.[Select], False)> _
    Public Function sumbyid(ByVal id As Integer) As Object
      Return adapter.sums(id)
    End Function

    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Insert, True)> _
    Public Function insertreceived(ByVal itemreceivedid As Int32, ByVal itemname As Int32) As Object


      Dim myDataTable As hsDataSet.itemReceivedDetailsDataTable = New hsDataSet.itemReceivedDetailsDataTable()
      Dim myDataRow As hsDataSet.itemReceivedDetailsRow

      ' The new row takes the typed table's schema, and only the two ids are set on it, so every
      ' other column is left unset.
      myDataRow = myDataTable.NewitemReceivedDetailsRow()

      myDataRow.itemReceivedId = itemreceivedid
      myDataRow.itemName = itemname
      myDataTable.AdditemReceivedDetailsRow(myDataRow)


      ' Update writes the rows in Added state (here only this one) and returns how many rows it
      ' affected. The Boolean comparison below is then boxed into the Object return.
      Dim rowsAffected As Int32 = adapter.Update(myDataTable)

      ' Return true if precisely one row was inserted, otherwise false
      Return rowsAffected = 1

    End Function

  End Class
End Namespace
