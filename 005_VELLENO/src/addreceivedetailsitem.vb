' A form for picking items from a list and recording each one as received against the id copied
' from Module1.form4_id. On load it closes the active MDI child, which it treats as the
' receivedetails form. It then reads the current fiscal year and fills the list's data for that
' year. Confirming looks up each selected item's opening balance and group details and inserts a
' received row. Any close reopens a new receivedetails form inside the LIMS MDI parent.
Imports System.Data.SqlClient
Imports System.Windows.Forms.ListBox

Namespace VELLENO
Public Class addreceivedetailsitem

    Public id As String


    ''' <summary>
    ''' Runs however the form closes, whether through Button1, Button2 or the window itself, so the
    ''' closed receivedetails form is recreated each time; any error while reopening is silently
    ''' ignored.
    ''' </summary>
    Private Sub addreceivedetailsitem_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try 
            Dim frm As New receivedetails
            frm.MdiParent = My.Forms.LIMS
            frm.Show()
        Catch ex As Exception

        End Try
    End Sub
    Private Sub addreceivedetailsitem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        id = Module1.form4_id
        ' The implicit cast throws if the active MDI child is not a receivedetails form.
        Dim parent As receivedetails = My.Forms.LIMS.ActiveMdiChild
        parent.Close()

        Dim fiscalyearobj As New fiscalyearBLL
        Dim fiscalyeartable As New hsDataSet.fiscalYear3DataTable
        Dim fiscalyearrow As hsDataSet.fiscalYear3Row = fiscalyeartable.NewfiscalYear3Row
        fiscalyeartable = fiscalyearobj.currentfiscalyear()

        Dim fy As String

        ' Only the first row's year is used; an empty fiscal-year result throws here.
        fy = fiscalyeartable.Rows(0)("year")

        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, fy)
        ' Clears the selection that binding leaves behind so no item starts out selected.
        ListBox1.SelectedIndex = -1
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            For Each selection As Integer In Me.ListBox1.SelectedIndices
                ' Column 1 of the selected bound row holds the item name, which becomes the
                ' opening-balance lookup key.
                Dim itemName As String = Me.ListBox1.Items(selection)(1).ToString

                Dim openingbalanceobj As New openingbalanceBLL
                Dim openingbalancetable As New hsDataSet.openingBalance1DataTable
                Dim openingbalancerow As hsDataSet.openingBalance1Row = openingbalancetable.NewopeningBalance1Row()
                openingbalancetable = openingbalanceobj.findbyId(itemName)

                Dim groupdetailsobj As New groupdetailsBLL
                Dim groupdetailstable As New hsDataSet.groupDetails1DataTable
                Dim groupdetailsrow As hsDataSet.groupDetails1Row = groupdetailstable.NewgroupDetails1Row()

                ' An empty lookup throws here, and the catch shows the message and stops the loop;
                ' inserts already made for earlier items remain.
                Dim itemid As Integer = openingbalancetable.Rows(0)("itemId")

                groupdetailstable = groupdetailsobj.findbyid(itemid)
                Dim refNo As String = groupdetailstable.Rows(0)("refNo")
                Dim unit As String = openingbalancetable.Rows(0)("unit")
                Dim stockbookNo As String = openingbalancetable.Rows(0)("stockBookNo")
                Dim receiveddetailsobj As New itemreceiveddetails1BLL
                receiveddetailsobj.insertreceived(id, itemName, stockbookNo, unit, refNo)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' The form closes even after an error, which triggers FormClosed.
        Me.Close()

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.Close()
    End Sub


End Class
End Namespace
