' Form that adds the selected items as issued entries under the record whose key is in forms5_id.
' Loading closes the active magfaramdetails child of LIMS and fills the list for the current
' fiscal year. Button1 inserts each selection, and every close opens a new magfaramdetails child,
' so the list form returns after both adding and cancelling.
Namespace VELLENO
Public Class addmagfaramdetails
    Public id As String
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, including Button1, Button2 and the window's own close box; any error
    ''' while reopening is ignored.
    ''' </summary>
    Private Sub addmagfaramdetails_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim frm As New magfaramdetails()
            frm.MdiParent = LIMS

            frm.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub addmagfaramdetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The key is captured once at load, and Button1 uses it as the parent key for every
        ' insert.
        id = forms5_id
        ' codes for closing active form
        Dim frm As Form = CType(LIMS.ActiveMdiChild, magfaramdetails)
        frm.Close()
        ' current financial year
        Dim currentfiscalyearobj As New fiscalyearBLL
        Dim currentfiscalyeartbl As New hsDataSet.fiscalYear3DataTable
        Dim currentfiscalyearrow As hsDataSet.fiscalYear3Row = currentfiscalyeartbl.NewfiscalYear3Row
        currentfiscalyeartbl = currentfiscalyearobj.currentfiscalyear()
        ' Only the first row of the current-fiscal-year result is read, so the lookup must return
        ' at least one row.
        Dim year As String = currentfiscalyeartbl.Rows(0).Item("year")

        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, year)
        ' Clears the automatic first selection so that nothing is inserted unless the user picks
        ' it.
        ListBox1.SelectedIndex = -1
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Column 1 of each bound row is the item key; a failure stops the loop, and inserts
            ' already made remain before the message and close.
            For Each idx As Integer In ListBox1.SelectedIndices
                Dim item As String = DirectCast(ListBox1.Items(idx), DataRowView)(1).ToString()
                Dim openingbalanceobj As openingbalanceBLL = New openingbalanceBLL
                Dim openingbalancetable = New hsDataSet.openingBalance1DataTable
                Dim openingbalancerow = openingbalancetable.NewopeningBalance1Row
                openingbalancetable = openingbalanceobj.findbyId(item)
                Dim unit As String = openingbalancetable.Rows(0).Item("unit")
                Dim stockbookno As String = openingbalancetable.Rows(0).Item("stockBookNo")
                Dim issueditemobj As New magfaramBLL()
                issueditemobj.insertissued(id, item, stockbookno, unit)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        Me.Close()
    End Sub
End Class
End Namespace
