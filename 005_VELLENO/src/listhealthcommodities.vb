Namespace VELLENO
Public Class listhealthcommodities
    
    ''' <summary>
    ''' Closes the form; nothing on this screen is saved.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Me.Close()
    End Sub

    Private Sub listhealthcommodities_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the officeName table of HsDataSet before the fiscal year lookup, which does not
        ' use it.
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)
        Dim fsbll As New fiscalyearBLL
        Dim fsdt As New hsDataSet.fiscalYear3DataTable
        Dim fsrow As hsDataSet.fiscalYear3Row = fsdt.NewfiscalYear3Row
        ' The empty table built above is replaced by whatever currentfiscalyear returns, so the
        ' row check below tests only that result.
        fsdt = fsbll.currentfiscalyear
        ' Reads only the first row, when one exists.
        If fsdt.Rows.Count > 0 Then
            Dim d As String = CStr(fsdt.Rows(0).Item("year"))
            ' With no rows, Label4 keeps its designer text.
            Label4.Text = d
        End If
    End Sub
End Class
End Namespace
