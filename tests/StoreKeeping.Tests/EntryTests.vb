Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>Purchase orders, receipts, issues, Mag Faram, disposals and expired items.</summary>
Public Class EntryTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own HsServer
    ''' with a freshly created database, and Dispose stops that server afterwards.
    ''' </summary>
    Private ReadOnly db As New HsServer()

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub A_purchase_order_gets_the_item_chosen_from_its_details_item_list()
        ' db.Item returns the opening balance id, not the group item id. The details tables store
        ' that id in their item column, so the assertion compares against it.
        Dim ob As Integer = db.Item("Gloves", 0)
        ' The donor row exists so that the order's donor column can refer to its identity value.
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        ' The order belongs to HsServer.Year, the current fiscal year of the seed rows. That makes
        ' it the only row of the purchase screen's grid, which is the entry whose Details
        ' ChooseItem opens.
        Dim order As Integer = db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('PO-1', '2083', '05', '10', @p0, 'P-7', @p1)", donor, HsServer.Year)
        ' The type arguments name the entry screen, its Details screen and the item list. Button10
        ' on the menu opens the purchase screen, and Button3 is the Details screen's Add.
        ChooseItem(Of purchase, purchaseDetails, addpurchasedetailsitem)(Function(m) m.Button10, Function(f) f.ItemPurchaseDataGridView, Function(d) d.Button3)
        ' itemName holds the chosen item's opening balance id, so CInt of the scalar must equal
        ' ob. A Null, when no details row was saved, makes CInt throw.
        Assert.Equal(ob, CInt(db.Scalar("SELECT itemName FROM itemPurchaseDetails WHERE itemPurchaseId = @p0", order)))
    End Sub

    ''' <summary>Opens the screen's first entry's Details from the menu, clicks its Add button, chooses Gloves in the
    ''' item list that opens and clicks its OK.</summary>
    Private Sub ChooseItem(Of TScreen As Form, TDetails As Form, TList As Form)(ByVal entry As Func(Of HS, Button), ByVal grid As Func(Of TScreen, DataGridView), ByVal add As Func(Of TDetails, Button))
        ' StartLims records a backup made now, so no backup reminder box appears while the screens
        ' open.
        Using lims As LIMS = db.StartLims()
            ' Every box raised while the steps run is answered Yes or closed. Its message is
            ' collected, and the assertion below fails when any box appeared.
            Dim shown = LmisUploadTests.AnsweringYes(
                Sub()
                    ' The menu is the single HS child. entry picks its button,
                    ' EntryGridTests.Details opens the first row's Details screen, and add picks
                    ' that screen's Add button, which opens the item list.
                    add(EntryGridTests.Details(Of TScreen, TDetails)(lims, entry(lims.MdiChildren.OfType(Of HS)().Single()), grid)).PerformClick()
                    ' Single fails when the list did not open as an MDI child, or opened twice.
                    Dim list As TList = lims.MdiChildren.OfType(Of TList)().Single()
                    ' Controls.Find with searchAll True also looks inside nested containers, so
                    ' the list box is found wherever the designer placed it.
                    Dim items As ListBox = CType(list.Controls.Find("ListBox1", True).Single(), ListBox)
                    ' FindStringExact returns -1 when Gloves is not listed, which clears the
                    ' selection; the database assertion then fails rather than this line.
                    items.SelectedIndex = items.FindStringExact("Gloves")
                    ' Button1 is the list's OK, which writes the selected item into the entry's
                    ' details.
                    CType(list.Controls.Find("Button1", True).Single(), Button).PerformClick()
                End Sub)
            ' The joined messages become the failure text, so a failing run shows which boxes
            ' appeared.
            Assert.True(shown.Count = 0, String.Join(" / ", shown))
        End Using
    End Sub

    <Fact>
    Public Sub A_receipt_gets_the_item_chosen_from_its_details_item_list()
        Dim ob As Integer = db.Item("Gloves", 0)
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        ' Receipts carry a delivery number and a donor like purchase orders, and ChooseItem opens
        ' the Details of this only row.
        Dim receipt As Integer = db.Insert("INSERT INTO itemReceived (daNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('DA-1', '2083', '05', '12', @p0, 'P-7', @p1)", donor, HsServer.Year)
        ChooseItem(Of Form4, receivedetails, addreceivedetailsitem)(Function(m) m.Button11, Function(f) f.ItemReceivedDataGridView, Function(d) d.Button7)
        ' Receipt details also keep the opening balance id in itemName.
        Assert.Equal(ob, CInt(db.Scalar("SELECT itemName FROM itemReceivedDetails WHERE itemReceivedId = @p0", receipt)))
    End Sub

    <Fact>
    Public Sub A_disposal_gets_the_item_chosen_from_its_details_item_list()
        Dim ob As Integer = db.Item("Gloves", 0)
        ' A disposal has no donor, only its number, date and fiscal year.
        Dim disposal As Integer = db.Insert("INSERT INTO itemDisposed (disposalNo, year, month, day, fiscalyear) VALUES ('D-1', '2083', '07', '02', @p0)", HsServer.Year)
        ChooseItem(Of commoditydisposed, disposeddetails, adddisposeddetailsitem)(Function(m) m.Button14, Function(f) f.ItemDisposed1DataGridView, Function(d) d.Button7)
        ' Disposal details keep the chosen opening balance id in itemId rather than itemName.
        Assert.Equal(ob, CInt(db.Scalar("SELECT itemId FROM itemDisposeDetails WHERE disposedId = @p0", disposal)))
    End Sub

    ''' <summary>Opens the Details of the screen's first entry twice, closing it between, as the user does; returns the
    ''' receiver rows the entry then has.</summary>
    Private Function ReceiversAfterDetailsTwice(Of TScreen As Form, T As Form)(ByVal entry As Func(Of HS, Button), ByVal grid As Func(Of TScreen, DataGridView), ByVal table As String) As Integer
        Using lims As LIMS = db.StartLims()
            Dim shown = LmisUploadTests.AnsweringYes(
                Sub()
                    ' Two passes: an answer of 1 afterwards shows that opening the Details a
                    ' second time added no second receiver row.
                    For i As Integer = 1 To 2
                        Dim details As T = EntryGridTests.Details(Of TScreen, T)(lims, entry(lims.MdiChildren.OfType(Of HS)().Single()), grid)
                        ' The Details screen is closed first, then its entry screen, so the next
                        ' pass opens both again from the menu as a user would.
                        details.Close()
                        lims.MdiChildren.OfType(Of TScreen)().Single().Close()
                        ' DoEvents lets the closings finish, so the next pass's Single sees only
                        ' the newly opened screen.
                        Application.DoEvents()
                    Next
                End Sub)
            Assert.True(shown.Count = 0, String.Join(" / ", shown))
        End Using
        ' The whole table is counted; the fresh database holds just the one entry the test
        ' inserted, so every row belongs to it.
        Return CInt(db.Scalar("SELECT COUNT(*) FROM " & table))
    End Function

    <Fact>
    Public Sub An_issues_details_give_it_one_receiver_row()
        ' The facility's identity value is what itemIssued stores in healthFacilityName.
        Dim hf As Integer = db.Insert("INSERT INTO healthFacilityDetails (districts, healthFacilityTypes, healthFacilityName) VALUES (27, 3, 'Kalimati HP')")
        db.Insert("INSERT INTO itemIssued (hfNo, year, month, day, distirct, healthFacilityType, healthFacilityName, fiscalyear) VALUES ('H-1', '2083', '06', '01', 27, 3, @p0, @p1)", hf, HsServer.Year)
        Assert.Equal(1, ReceiversAfterDetailsTwice(Of Form5, issueddetails)(Function(m) m.Button12, Function(f) f.ItemIssuedDataGridView, "itemIssuedPositionDetails"))
    End Sub

    <Fact>
    Public Sub A_hafa_number_used_this_year_is_refused_by_the_issue_screens_Save()
        Dim hf As Integer = db.Insert("INSERT INTO healthFacilityDetails (districts, healthFacilityTypes, healthFacilityName) VALUES (27, 3, 'Kalimati HP')")
        ' Two issues exist in the current fiscal year; the test then tries to give the second one
        ' the first one's number.
        For Each number In {"H-1", "H-2"}
            db.Insert("INSERT INTO itemIssued (hfNo, year, month, day, distirct, healthFacilityType, healthFacilityName, fiscalyear) VALUES (@p0, '2083', '06', '01', 27, 3, @p1, @p2)", number, hf, HsServer.Year)
        Next
        Using lims As LIMS = db.StartLims()
            lims.MdiChildren.OfType(Of HS)().Single().Button12.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of Form5)().Single().ItemIssuedDataGridView
            ' DoEvents lets the issue screen's Load fill the grid before row 1 is read.
            Application.DoEvents()
            ' Row 1 is the second of the two inserted issues; the final assertion checks that its
            ' H-2 number is still stored.
            grid.CurrentCell = grid.Rows(1).Cells("DataGridViewTextBoxColumn2")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "H-1"
            ' The row's Save button clicked: the cursor moves onto it, then its click.
            grid.CurrentCell = grid.Rows(1).Cells("savebtn")
            ' Moving the current cell away from the edited cell, then pumping messages, ends the
            ' edit as the user's move onto the Save button would.
            Application.DoEvents()
            Dim save As New DataGridViewCellEventArgs(grid.Columns("savebtn").Index, 1)
            ' OnCellContentClick is protected, so it is invoked through reflection with row 1's
            ' savebtn cell. This raises CellContentClick exactly as a click on that button would.
            Dim shown = LmisUploadTests.AnsweringYes(Sub() GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {save}))

            Assert.Contains("Duplicate HAFA Number", shown)
        End Using
        ' H-2 is still stored once, so the refused Save neither renamed the row nor inserted
        ' another one.
        Assert.Equal(1, CInt(db.Scalar("SELECT COUNT(*) FROM itemIssued WHERE hfNo = 'H-2'")))
    End Sub

    <Fact>
    Public Sub A_mag_farams_details_give_it_one_receiver_row()
        Dim hf As Integer = db.Insert("INSERT INTO healthFacilityDetails (districts, healthFacilityTypes, healthFacilityName) VALUES (27, 3, 'Kalimati HP')")
        ' The Mag Faram uses a district column, where itemIssued uses distirct.
        db.Insert("INSERT INTO magfaram (hfNo, year, month, day, district, healthFacilityType, healthFacilityName, fiscalyear) VALUES ('M-1', '2083', '06', '03', 27, 3, @p0, @p1)", hf, HsServer.Year)
        ' Button13 opens the Mag Faram screen; its receivers are kept in magfaramPersonalDetails.
        Assert.Equal(1, ReceiversAfterDetailsTwice(Of magfaram, magfaramdetails)(Function(m) m.Button13, Function(f) f.MagfaramDataGridView, "magfaramPersonalDetails"))
    End Sub
End Class
