' Lets the user choose opening-balance entries for the current fiscal year and record each one as
' disposed against the id held in form6_id. On load, the form closes the active disposeddetails
' child and fills HsDataSet.DataTable1 for the current fiscal year. Button1 inserts one disposed
' record per selected list entry. Closing this form by either button opens a new disposeddetails
' under LIMS, so that list comes back showing the new items.
Namespace VELLENO
Public Class adddisposeddetailsitem
    Public id As String
    Private Sub adddisposeddetailsitem_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            Dim frm As New disposeddetails
            frm.MdiParent = LIMS
            frm.Show()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub adddisposeddetailsitem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        id = form6_id
        ' DirectCast throws unless the active MDI child is a disposeddetails form.
        Dim closeform As Form = DirectCast(LIMS.ActiveMdiChild, disposeddetails)
        closeform.Close()

        Dim fiscalyear As New fiscalyearBLL
        Dim dt As New hsDataSet.fiscalYear3DataTable
        Dim row As hsDataSet.fiscalYear3Row = dt.NewfiscalYear3Row

        dt = fiscalyear.currentfiscalyear

        ' Nothing is loaded if no current fiscal year row exists.
        If dt.Rows.Count = 0 Then
            Return
        End If
        Dim currentyear As String = dt.Rows(0).Item("year")
        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, currentyear)
        ' Clearing the selection means Button1 inserts only the entries the user picks.
        Me.ListBox1.SelectedIndex = -1
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            For Each i As Integer In ListBox1.SelectedIndices
                ' Column 1 of the selected row holds the opening balance id.
                Dim openingbalanceid As String = DirectCast(ListBox1.Items(i), System.Data.DataRowView)(1).ToString

                Dim item As New itemdisposeddetailsBLL


                item.insertdisposed(id, openingbalanceid)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        ' The form closes even after a failed insert, and that still reopens disposeddetails.
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
End Namespace
