' Two DataObject-marked wrappers, each holding a table adapter that is created on first use.
' groupdetailsBLL returns groupDetails1 rows for an id. healthBLL returns health facility rows
' filtered by a district and a type.
Imports System.ComponentModel
Imports System.Data
Imports VELLENO.hsDataSetTableAdapters

Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class groupdetailsBLL

    Private _groupdetailstableadapter As groupDetails1TableAdapter = Nothing

    Protected ReadOnly Property adapter() As groupDetails1TableAdapter
        Get
            If _groupdetailstableadapter Is Nothing Then
                _groupdetailstableadapter = New groupDetails1TableAdapter()
            End If

            Return _groupdetailstableadapter
        End Get
    End Property

    <System.ComponentModel.DataObjectMethod(DataObjectMethodType.[Select], True)> _
    Public Function findbyid(ByVal id As Integer) As hsDataSet.groupDetails1DataTable
        ' Uses the adapter's GetDataBy query, whereas groupDetails2BLL calls GetDataById.
        Return adapter.GetDataBy(id)
    End Function

End Class

<System.ComponentModel.DataObject()> _
Public Class healthBLL

    Private _healthtableadapter As healthFacilityDetails1TableAdapter = Nothing

    Protected ReadOnly Property adapter() As healthFacilityDetails1TableAdapter
        Get
            If _healthtableadapter Is Nothing Then
                _healthtableadapter = New healthFacilityDetails1TableAdapter()
            End If

            Return _healthtableadapter
        End Get
    End Property

    <System.ComponentModel.DataObjectMethod(DataObjectMethodType.[Select], True)> _
    Public Function selecthealthfacilitydetails(ByVal district As Double, ByVal types As Double) As hsDataSet.healthFacilityDetails1DataTable
        ' CInt rounds to the nearest integer, with halves going to the even number, so 2.5 becomes
        ' 2 and 3.5 becomes 4. A value outside the Integer range raises OverflowException.
        Return adapter.GetData(CInt(district), CInt(types))
    End Function

End Class
End Namespace
