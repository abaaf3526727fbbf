' Reads opening balance rows through a table adapter. The class is marked as a data object so
' data-source controls can list its query methods. Both queries go through one adapter per
' instance, created the first time either query asks for it.
Imports Microsoft.VisualBasic
Imports System.ComponentModel
Imports VELLENO.hsDataSetTableAdapters
Imports VELLENO.hsDataSet

Namespace VELLENO
<System.ComponentModel.DataObject()>  _
Public Class openingbalanceBLL
	
	Private _openingbalancetableadapter As openingBalance1TableAdapter = Nothing
	''' <summary>
	''' Builds the adapter on first access and reuses it after that, so each BLL instance opens at
	''' most one adapter.
	''' </summary>
	Protected ReadOnly Property adapter() As openingBalance1TableAdapter
		Get
			If _openingbalancetableadapter Is Nothing Then
				_openingbalancetableadapter = New openingBalance1TableAdapter()
			End If
			Return _openingbalancetableadapter
		End Get
	End Property
	
	<System.ComponentModel.DataObjectMethodAttribute(DataObjectMethodType.Select, True)>  _
	Public Function findbyId(ByVal id As Integer) As openingBalance1DataTable
		' Passes the id straight to the adapter and returns a typed table, which may hold zero
		' rows.
		Return adapter.GetDataById(id)
	End Function

	<System.ComponentModel.DataObjectMethodAttribute(DataObjectMethodType.[Select], True)>  _
	Public Function findall(ByVal fiscalyear As String) As openingBalance1DataTable
		' Hands the fiscal year through unchanged as a string.
		Return adapter.GetDataBy(fiscalyear)
	End Function

End Class
End Namespace
