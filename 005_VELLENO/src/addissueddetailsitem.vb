' Lets the user choose opening-balance entries for the current fiscal year and record each one as
' issued against the id held in forms5_id. On load, the form closes the active issueddetails child
' and fills HsDataSet.DataTable1 for that year. For each selected entry, Button1 looks up the
' opening balance row, then the group details of its itemId. It then inserts an issued record
' carrying the stock book number, unit and refNo. Closing this form opens a new issueddetails
' under LIMS.
Namespace VELLENO
Public Class addissueddetailsitem

    Public id As String
    Private Sub addissueddetailsitem_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim frm As New issueddetails
            frm.MdiParent = LIMS
            frm.Show()

        Catch ex As Exception

        End Try


    End Sub

    Private Sub addissueddetailsitem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        id = forms5_id
        ' DirectCast throws unless the active MDI child is an issueddetails form.
        Dim closeform As Form = DirectCast(LIMS.ActiveMdiChild, issueddetails)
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

        ' Clearing the selection means Button1 acts only on the entries the user picks.
        Me.ListBox1.SelectedIndex = -1
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            For Each i As Integer In ListBox1.SelectedIndices

                ' Column 1 of the selected row holds the opening balance id.
                Dim openingbalanceid As String = DirectCast(ListBox1.Items(i), System.Data.DataRowView)(1).ToString
                Dim openingbalance As New openingbalanceBLL
                Dim dt As New hsDataSet.openingBalance1DataTable
                Dim row As hsDataSet.openingBalance1Row = dt.NewopeningBalance1Row
                dt = openingbalance.findbyId(openingbalanceid)

                Dim groupdetails As New groupdetailsBLL
                Dim dt1 As New hsDataSet.groupDetails1DataTable
                Dim row1 As hsDataSet.groupDetails1Row = dt1.NewgroupDetails1Row

                ' If either lookup returns no rows, Rows(0) throws. The Catch then shows the
                ' error, and the remaining selected entries are skipped.
                Dim itemnameid As Integer = dt.Rows(0).Item("itemId")
                dt1 = groupdetails.findbyid(itemnameid)
                Dim refno As String = dt1.Rows(0).Item("refNo")

                Dim unit As String = dt.Rows(0).Item("unit")
                Dim stockbookno As String = dt.Rows(0).Item("stockBookNo")
                Dim item As New itemissueddetailsBLL
                item.insertissued(id, openingbalanceid, stockbookno, unit, refno)

            Next

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
        ' The form closes even after an error, and that still reopens issueddetails.
        Me.Close()

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class
End Namespace
