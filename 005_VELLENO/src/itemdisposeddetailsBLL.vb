' Exposes disposed-item details to data-bound controls, reading per-id sums and inserting disposal
' records through one shared table adapter.
Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class itemdisposeddetailsBLL

    Private _itemdisposeddetailstableadapter As hsDataSetTableAdapters.itemDisposeDetailsTableAdapter = Nothing
    Protected ReadOnly Property adapter() As hsDataSetTableAdapters.itemDisposeDetailsTableAdapter
        Get

            ' Built on first access, then reused by every later call on this object.
            If _itemdisposeddetailstableadapter Is Nothing Then
                _itemdisposeddetailstableadapter = New hsDataSetTableAdapters.itemDisposeDetailsTableAdapter
            End If

            Return _itemdisposeddetailstableadapter
        End Get
    End Property
   
    ''' <summary>
    ''' Not the designer's default select method; returns whatever the adapter's sums query gives
    ''' for id.
    ''' </summary>
    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Select, False)> _
    Public Function sumbyid(ByVal id As Integer)
        Return adapter.sums(id)
    End Function

    ''' <summary>
    ''' Default insert method; both arguments pass straight to the adapter's insert query.
    ''' </summary>
    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.Insert, True)> _
    Public Function insertdisposed(ByVal itemreceivedid As Integer, ByVal itemname As Integer)
        Return adapter.InsertQuery(itemreceivedid, itemname)
    End Function

End Class
End Namespace
