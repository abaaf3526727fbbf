Namespace VELLENO
''' <summary>
''' Warning that LIMS opens at start when an item's stock is below zero. It lists every such item
''' of the current fiscal year, counted as LIMS counts it: opening balance plus received, less
''' disposed, issued and Mag Faram quantities.
''' </summary>
Public Class NegativeItemsValue

    Private Sub NegativeItemsValue_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fybll As New fiscalyearBLL
        Dim fytable As hsDataSet.fiscalYear3DataTable = fybll.currentfiscalyear()
        Dim fisyear As String = fytable.Rows(0).Item("year")

        Dim items As New DataTable
        items.Columns.Add("Item Name")
        items.Columns.Add("Opening Balance", GetType(Integer))
        items.Columns.Add("Received", GetType(Integer))
        items.Columns.Add("Disposed", GetType(Integer))
        items.Columns.Add("Issued", GetType(Integer))
        items.Columns.Add("Mag Faram", GetType(Integer))
        items.Columns.Add("Stock", GetType(Integer))

        Dim obbll As New openingbalanceBLL
        Dim obtable As hsDataSet.openingBalance1DataTable = obbll.findall(fisyear)
        For Each i As hsDataSet.openingBalance1Row In obtable.Rows
            Dim obid As Integer = i.id
            Dim openingbal As Integer = If(i.IsopeningBalNull, 0, CInt(i.openingBal))
            Dim itemreceived As Integer = CInt(New itemreceiveddetailsBLL().sumbyid(obid))
            Dim itemdisposed As Integer = CInt(New itemdisposeddetailsBLL().sumbyid(obid))
            Dim itemissued As Integer = CInt(New itemissueddetailsBLL().sumbyid(obid))
            Dim magfaram As Integer = CInt(New magfaramBLL().sumbyid(obid))
            Dim stock As Integer = openingbal + itemreceived - itemdisposed - itemissued - magfaram
            If stock < 0 Then
                items.Rows.Add(If(i.IsitemnameNull, "", i.itemname), openingbal, itemreceived, itemdisposed, itemissued, magfaram, stock)
            End If
        Next
        DataGridView1.DataSource = items
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
End Namespace
