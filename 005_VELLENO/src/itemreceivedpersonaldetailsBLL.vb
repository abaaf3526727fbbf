' Looks up the person details recorded under an id, through an adapter built on first use, and
' returns its GetData result as Object.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports VELLENO.hsDataSetTableAdapters

Namespace VELLENO
  
  Public Class itemreceivedpersonaldetailsBLL
    
    Private _persondetailstableadapter As itemReceivedPersonDetailsTableAdapter = Nothing
    Protected ReadOnly Property adapter() As itemReceivedPersonDetailsTableAdapter
      Get
        If (_persondetailstableadapter Is Nothing) Then
          _persondetailstableadapter = New itemReceivedPersonDetailsTableAdapter()
        End If
        Return _persondetailstableadapter
      End Get
    End Property

    ''' <summary>
    ''' Marked as the default select method for design-time data binding.
    ''' </summary>
    <System.ComponentModel.DataObjectMethodAttribute(System.ComponentModel.DataObjectMethodType.[Select], True)> _
    Public Function findpersondetailsbyid(ByVal id As Integer) As Object
      Return adapter.GetData(id)
    End Function


  End Class
End Namespace
