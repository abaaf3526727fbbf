' Makes one district the current one: every row's currentDistrict flag is cleared and saved, then
' the row fetched by id is flagged and saved, both through one shared table adapter.
Imports Microsoft.VisualBasic


Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class districtBLL


    Private _districttableadapter As hsDataSetTableAdapters.districtTableAdapter = Nothing
    ''' <summary>
    ''' Created on first use and reused afterwards.
    ''' </summary>
    Protected ReadOnly Property adapter() As hsDataSetTableAdapters.districtTableAdapter
        Get
            If _districttableadapter Is Nothing Then
                _districttableadapter = New hsDataSetTableAdapters.districtTableAdapter()
            End If
            Return _districttableadapter
        End Get

    End Property
    <System.ComponentModel.DataObjectMethod(System.ComponentModel.DataObjectMethodType.Update, True)> _
    Public Function updatedistrict(ByVal id As Double) As Boolean
        Dim count As Integer
        Dim district As New hsDataSet.districtDataTable
        district = adapter.GetData
        count = district.Count

        For i As Integer = 0 To count - 1
            Dim district1 As hsDataSet.districtRow = district(i)
            district1.currentDistrict = False


        Next
        ' Saved before the lookup, so an unknown id leaves no district current and returns False.
        adapter.Update(district)

        Dim dis As New hsDataSet.districtDataTable
        ' CInt rounds the Double to the nearest integer, ties to even: 2.5 gives 2, 3.5 gives 4.
        dis = adapter.GetDataBy(CInt(id))
        If dis.Count = 0 Then
            Return False
        End If
        Dim district2 As hsDataSet.districtRow = dis(0)

        district2.currentDistrict = True
        Dim rowsAffected As Integer = adapter.Update(district2)

        Return rowsAffected <> 0
    End Function
End Class
End Namespace
