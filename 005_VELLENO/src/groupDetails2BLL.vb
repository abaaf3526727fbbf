' Wraps a groupDetails2 table adapter in a DataObject-marked class, so data-bound controls can
' choose findbyid as the default select method and get the groupDetails2 rows for one id.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports System.Data.DataTable
Imports System.ComponentModel
Imports VELLENO.hsDataSetTableAdapters
Namespace VELLENO
<System.ComponentModel.DataObject()> _
Public Class groupDetails2BLL
    Private _groupdetailstableadapter As groupDetails2TableAdapter = Nothing
    Protected ReadOnly Property adapter() As groupDetails2TableAdapter
        Get
            ' The adapter is created on first use and then reused for every later call on this
            ' instance.
            If _groupdetailstableadapter Is Nothing Then
                _groupdetailstableadapter = New groupDetails2TableAdapter()
            End If

            Return _groupdetailstableadapter
        End Get
    End Property

    <System.ComponentModel.DataObjectMethod(DataObjectMethodType.[Select], True)> _
    Public Function findbyid(ByVal id As Integer) As hsDataSet.groupDetails2DataTable
        Return adapter.GetDataById(id)
    End Function

End Class
End Namespace
