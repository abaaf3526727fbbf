Imports System.Data.SqlClient

''' <summary>Purchase orders, receipts, issues, Mag Faram, disposals and expired items.</summary>
Public Class EntryTests
    Implements IDisposable

    Private ReadOnly db As New HsServer()

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub A_purchase_order_gets_its_items()
        Dim ob As Integer = db.Item("Gloves", 0)
        Dim ds As New hsDataSet()
        Dim headers As New itemPurchaseTableAdapter()
        ds.itemPurchase.Rows.Add(Nothing, "PO-1", "05", "10", Nothing, "P-7", HsServer.Year, "2083")
        Call New TableAdapterManager With {.itemPurchaseTableAdapter = headers}.UpdateAll(ds)
        Dim order As Integer = ds.itemPurchase(0).id
        Assert.True(order > 0)

        Call New itempurchaseBLL().inserpurchase(order, ob, "Pair")
        Dim lines As New hsDataSet.itemPurchaseDetailsDataTable()
        Call New itemPurchaseDetailsTableAdapter().Fill(lines, order)
        Assert.Equal(ob, lines.Single().itemName)
    End Sub

    <Fact>
    Public Sub Received_quantities_add_up_by_item()
        Dim ob As Integer = db.Item("ORS", 0)
        Dim ds As New hsDataSet()
        Dim headers As New itemReceivedTableAdapter()
        ds.itemReceived.Rows.Add(Nothing, "D-1", "2083", "05", "02", Nothing, "P-1", HsServer.Year)
        Call New TableAdapterManager With {.itemReceivedTableAdapter = headers}.UpdateAll(ds)
        Dim receipt As Integer = ds.itemReceived(0).id

        Call New itemreceiveddetails1BLL().insertreceived(receipt, ob, "SB-1", "Packet", "9")
        Call New itemreceiveddetails1BLL().insertreceived(receipt, ob, "SB-1", "Packet", "9")
        Dim lines As New itemReceivedDetailsTableAdapter()
        lines.Fill(ds.itemReceivedDetails, receipt)
        ds.itemReceivedDetails(0).receivedQty = 40
        ds.itemReceivedDetails(1).receivedQty = 2
        Call New TableAdapterManager With {.itemReceivedDetailsTableAdapter = lines}.UpdateAll(ds)

        Assert.Equal(42, CInt(New itemreceiveddetailsBLL().sumbyid(ob)))
        Assert.Null(New itemreceiveddetailsBLL().sumbyid(db.Item("Cotton", 0)))
    End Sub

    <Fact>
    Public Sub An_issue_gets_its_items_and_one_receiver_row()
        Dim ob As Integer = db.Item("Iron", 50)
        Dim issue As Integer = db.Insert("INSERT INTO itemIssued (hfNo, year, month, day, fiscalyear) VALUES ('H-1', '2083', '06', '01', @p0)", HsServer.Year)
        Call New itemissueddetailsBLL().insertissued(issue, ob, "SB-1", "Tab", "3")
        db.Scalar("UPDATE itemIssuedDetails SET issueQuantity = 15")
        Assert.Equal(15, CInt(New itemissueddetailsBLL().sumbyid(ob)))

        ' issueddetails adds the receiver row only while the issue has none
        Dim receivers As New itemIssuedPositionDetailsTableAdapter()
        Assert.Equal(0, receivers.ScalarQuery(issue))
        receivers.InsertQuery(issue, "", "")
        Assert.Equal(1, receivers.ScalarQuery(issue))
    End Sub

    <Fact>
    Public Sub A_hafa_number_is_used_once_a_year_and_a_failed_save_writes_nothing()
        Dim ds As New hsDataSet()
        Dim issues As New itemIssuedTableAdapter()
        Dim donors As New donorsTableAdapter()
        ds.donors.Rows.Add(Nothing, "WHO", "")
        ds.itemIssued.Rows.Add(Nothing, "H-1", "2083", "06", "01", "", "", Nothing, Nothing, Nothing, HsServer.Year)
        ds.itemIssued.Rows.Add(Nothing, "H-1", "2083", "06", "02", "", "", Nothing, Nothing, Nothing, HsServer.Year)
        Dim manager As New TableAdapterManager With {.itemIssuedTableAdapter = issues, .donorsTableAdapter = donors}

        Dim duplicate = Assert.Throws(Of SqlException)(Sub() manager.UpdateAll(ds))
        Assert.Equal(2627, duplicate.Number)
        Assert.Equal(0, CInt(db.Scalar("SELECT COUNT(*) FROM itemIssued")))
        Assert.Equal(0, CInt(db.Scalar("SELECT COUNT(*) FROM donors")))
        Assert.Equal(DataRowState.Added, ds.donors(0).RowState)
    End Sub

    <Fact>
    Public Sub Mag_faram_counts_the_quantity_issued()
        Dim ob As Integer = db.Item("Vitamin A", 20)
        Dim form As Integer = db.Insert("INSERT INTO magfaram (hfNo, year, month, day, fiscalyear) VALUES ('M-1', '2083', '06', '03', @p0)", HsServer.Year)
        Call New magfaramBLL().insertissued(form, ob, "SB-1", "Cap")
        db.Scalar("UPDATE magfaramdetails SET issueQuantity = 9, issueQuantityIssued = 6")

        Assert.Equal(6, CInt(New magfaramBLL().sumbyid(ob)))
        Dim receivers As New magfaramPersonalDetailsTableAdapter()
        receivers.InsertQuery(form, "", "")
        Assert.Equal(1, receivers.ScalarQuery(form))
    End Sub

    <Fact>
    Public Sub Disposed_quantities_add_up_by_item()
        Dim ob As Integer = db.Item("Expired syrup", 8)
        Dim ds As New hsDataSet()
        Dim headers As New itemDisposed1TableAdapter()
        ds.itemDisposed1.Rows.Add(Nothing, "DS-1", "2083", "07", "01", HsServer.Year)
        Call New TableAdapterManager With {.itemDisposed1TableAdapter = headers}.UpdateAll(ds)

        Call New itemdisposeddetailsBLL().insertdisposed(ds.itemDisposed1(0).id, ob)
        db.Scalar("UPDATE itemDisposeDetails SET disposedQuantity = 3")
        Assert.Equal(3, CInt(New itemdisposeddetailsBLL().sumbyid(ob)))
    End Sub

    <Fact>
    Public Sub Expired_items_are_listed_for_the_year()
        Dim ob As Integer = db.Item("Ampicillin", 8)
        Dim ds As New hsDataSet()
        Dim headers As New itemExpireTableAdapter()
        Dim lines As New itemExpireDetailsTableAdapter()
        ds.itemExpire.Rows.Add(1, "2083", "07", "15", HsServer.Year)
        ds.itemExpireDetails.Rows.Add(1, 1, ob, 4)
        Call New TableAdapterManager With {.itemExpireTableAdapter = headers, .itemExpireDetailsTableAdapter = lines}.UpdateAll(ds)

        headers.Fill(ds.itemExpire, HsServer.Year)
        lines.Fill(ds.itemExpireDetails, 1)
        Assert.Equal("15", ds.itemExpire.Single().day)
        Assert.Equal(4, ds.itemExpireDetails.Single().expireQty)
    End Sub
End Class
