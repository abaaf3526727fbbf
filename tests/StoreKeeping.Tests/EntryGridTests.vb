Imports System.Windows.Forms

''' <summary>Typing into the screens under Mono: the editable grids as MonoGrid mends them for LIMS's screens,
''' a bound box set in code (the office's district), the new fiscal year.</summary>
Public Class EntryGridTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so each test gets its own HsServer;
    ''' every row a test inserts or reads goes through this one instance.
    ''' </summary>
    Private ReadOnly db As New HsServer()

    ''' <summary>
    ''' Runs after each test, because xUnit disposes each test's instance of the class.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>
    ''' Single throws unless exactly one HS child is open, so a test fails at once if the menu
    ''' screen is missing or doubled; the tests click its buttons to open the other screens.
    ''' </summary>
    Private Shared Function Menu(ByVal lims As LIMS) As HS
        Return lims.MdiChildren.OfType(Of HS)().Single()
    End Function

    ''' <summary>Moves to a cell, as a click does, and types the text into it.</summary>
    Private Shared Sub Type(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal text As String)
        ' Queued window messages are pumped before and after the move, so the screen's handlers
        ' for leaving and entering cells run, as they would between real clicks, before the edit
        ' begins.
        Application.DoEvents()
        grid.CurrentCell = grid.Rows(row).Cells(column)
        Application.DoEvents()
        ' BeginEdit(True) selects the cell's text, and setting EditingControl.Text replaces it as
        ' typing would; the grid takes the value into the cell only when the edit ends, for
        ' example when Go moves the current cell.
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
    End Sub

    ''' <summary>
    ''' Moves the current cell as a click does, without starting an edit. The tests use it to leave
    ''' a row, which is when the screens check and save it, and so to commit what Type left in the
    ''' editing control.
    ''' </summary>
    Private Shared Sub Go(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String)
        Application.DoEvents()
        grid.CurrentCell = grid.Rows(row).Cells(column)
        Application.DoEvents()
    End Sub

    ''' <summary>Opens the screen (purchase order, item expire) from the menu and clicks its first row's Details
    ''' button; returns the details screen it opens.</summary>
    Friend Shared Function Details(Of TScreen As Form, T As Form)(ByVal lims As LIMS, ByVal entry As Button, ByVal grid As Func(Of TScreen, DataGridView)) As T
        ' The menu button opens the list screen, and DoEvents lets it load before its grid is
        ' looked up.
        entry.PerformClick()
        Application.DoEvents()
        Dim list As DataGridView = grid(lims.MdiChildren.OfType(Of TScreen)().Single())
        ' OnCellContentClick is protected, so it is called by reflection with the index of the
        ' column named details (in any letter case) and row 0, the event a click on that row's
        ' button raises; First throws if there is no such column.
        GetType(DataGridView).GetMethod("OnCellContentClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, New Object() {New DataGridViewCellEventArgs(list.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Name.ToLower() = "details").Index, 0)})
        Application.DoEvents()
        ' Single throws unless exactly one details screen of type T has opened.
        Return lims.MdiChildren.OfType(Of T)().Single()
    End Function

    ''' <summary>
    ''' Opens its own connection on each call and reads every row of the query into one string per
    ''' row, so the asserts compare what was stored in the table, not what a grid shows.
    ''' </summary>
    Private Function Rows(ByVal sql As String) As List(Of String)
        Dim found As New List(Of String)
        Using connection As New SqlClient.SqlConnection(db.ConnectionString)
            connection.Open()
            Using reader = New SqlClient.SqlCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    ' Fields are joined with a bar in the order they are selected;
                    ' Convert.ToString turns DBNull into an empty string, so a null pan would read
                    ' as UNICEF| with nothing after the bar.
                    found.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) Convert.ToString(reader(i)))))
                End While
            End Using
        End Using
        Return found
    End Function

    <Fact>
    Public Sub A_donor_typed_into_the_new_row_is_saved_once_with_its_values_and_an_untouched_new_row_is_not()
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button6.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of donors)().Single().DonorsDataGridView
            Type(grid, 0, "DataGridViewTextBoxColumn2", "UNICEF")
            Type(grid, 0, "pan", "301")
            ' donors saves the row it leaves; the new row is only clicked into (an edit begun, nothing typed).
            Go(grid, 1, "DataGridViewTextBoxColumn2")
            grid.BeginEdit(True)
            ' Going back to row 0 leaves the new row untouched, and the single database row
            ' checked below shows that it was not saved as a blank donor.
            Go(grid, 0, "pan")

            Assert.Equal({"UNICEF|301"}, Rows("SELECT name, pan FROM donors"))
            ' The grid must still hold only the saved row and one new row; DBNull values are
            ' mapped to Nothing so that the new row's cell compares equal to the expected Nothing.
            Assert.Equal({"UNICEF", Nothing}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("DataGridViewTextBoxColumn2").Value).Select(Function(v) If(IsDBNull(v), Nothing, v)))
        End Using
    End Sub

    <Fact>
    Public Sub An_opening_balance_takes_the_item_chosen_by_its_name_with_the_fiscal_year_the_screen_gives_a_new_row()
        ' Pills is inserted first but has the higher itemId code, and the integer db.Insert
        ' returns for it is the value expected later in openingBalance.itemId, so the item must be
        ' found by its name.
        Dim group As Integer = db.Insert("INSERT INTO groupName (groupName) VALUES ('Family Planning')")
        Dim pills As Integer = db.Insert("INSERT INTO groupDetails (itemId, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES ('00000002', @p0, 'Pills', 'Cycle', 47, 0, 0)", group)
        db.Insert("INSERT INTO groupDetails (itemId, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES ('00000001', @p0, 'Condom', 'Pcs', 52, 0, 0)", group)
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button8.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of Form7)().Single().OpeningBalance1DataGridView
            Type(grid, 0, "DataGridViewTextBoxColumn3", "Pills")
            Type(grid, 0, "DataGridViewTextBoxColumn4", "50")
            Type(grid, 0, "DataGridViewTextBoxColumn5", "20")
            Type(grid, 0, "DataGridViewTextBoxColumn6", "SB-2")
            ' The row is checked and saved when it is left.
            Go(grid, 1, "DataGridViewTextBoxColumn4")

            ' The fiscal year 83/84 was never typed, so the screen supplied it for the new row; 50
            ' and 20 read back as 50.00 and 20.00 as stored, and the unit Cycle comes from the
            ' chosen item.
            Assert.Equal({"83/84|" & pills & "|50.00|20.00|SB-2|Cycle"}, Rows("SELECT fiscalYear, itemId, openingBal, rate, stockBookNo, unit FROM openingBalance"))
            ' FormattedValue shows the item's name in the cell, while the database row keeps its
            ' id.
            Assert.Equal("Pills", grid.Rows(0).Cells("DataGridViewTextBoxColumn3").FormattedValue)
        End Using
    End Sub

    <Fact>
    Public Sub Enter_in_the_last_cell_of_a_new_opening_balance_saves_it_and_the_app_goes_on()
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button8.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of Form7)().Single().OpeningBalance1DataGridView
            Type(grid, 0, "DataGridViewTextBoxColumn3", "Male Condom")
            Type(grid, 0, "DataGridViewTextBoxColumn4", "100")
            Type(grid, 0, "DataGridViewTextBoxColumn5", "5")
            Type(grid, 0, "DataGridViewTextBoxColumn6", "SB-1")
            ' ProcessDialogKey is protected; calling it with Enter reproduces the key pressed in
            ' the last cell, and DoEvents lets what the key sets off finish before the table is
            ' read.
            GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {Keys.Enter})
            Application.DoEvents()

            Assert.Equal({"100.00|5.00|SB-1|Male Condom"}, Rows("SELECT openingBal, rate, stockBookNo, itemname FROM openingBalance"))
        End Using
    End Sub

    <Fact>
    Public Sub The_district_chosen_in_the_office_screen_is_saved()
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button1.PerformClick()
            Dim office As officename = lims.MdiChildren.OfType(Of officename)().Single()
            ' SelectedIndex is zero-based, so 24 picks the 25th entry in the list, which the
            ' asserts expect as id 25, Lalitpur.
            office.ComboBox1.SelectedIndex = 24
            office.Button2.PerformClick()
            ' Reopened, the screen shows the saved district (its list, loading, wrote the first one).
            office.Close()
            Menu(lims).Button1.PerformClick()
            office = lims.MdiChildren.OfType(Of officename)().Single()

            ' After the screen is reopened, all three boxes must agree: the id and name shown in
            ' the text boxes and the combo's displayed text.
            Assert.Equal({"25", "Lalitpur", "Lalitpur"}, {office.IdTextBox.Text, office.DistrictnameTextBox.Text, office.ComboBox1.Text})
            ' Exactly one currentDistrict row is expected, so the save overwrote the row written
            ' when the screen first loaded instead of adding a second one.
            Assert.Equal({"25|Lalitpur"}, Rows("SELECT id, districtname FROM currentDistrict"))
        End Using
    End Sub

    <Fact>
    Public Sub Health_facilities_details_lists_the_facilities_entered()
        ' The two numbers are stored as given; only the facility's name is checked in the grid.
        db.Insert("INSERT INTO healthFacilityDetails (districts, healthFacilityTypes, healthFacilityName) VALUES (27, 3, 'Tokha Health Post')")
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button5.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of healthfacilitydetails)().Single().HealthFacilityDetails1DataGridView

            ' OfType(Of String) drops the new row's empty value, so the list holds only the
            ' facilities loaded from the table.
            Assert.Equal({"Tokha Health Post"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells("HealthFacilityNameDataGridViewTextBoxColumn").Value).OfType(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub An_item_row_the_screens_check_refuses_keeps_the_cursor_and_is_not_saved()
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button2.PerformClick()
            lims.MdiChildren.OfType(Of groupitems)().Single().Button1.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of groupdetails)().Single().GroupDetailsDataGridView
            ' SM003 has five characters, short of the eight digits the screen's message asks for,
            ' so the row must be refused when it is left.
            Type(grid, 0, "DataGridViewTextBoxColumn2", "SM003")
            Type(grid, 0, "DataGridViewTextBoxColumn5", "Gauze")
            Type(grid, 0, "DataGridViewTextBoxColumn6", "Pcs")
            Type(grid, 0, "DataGridViewTextBoxColumn7", "8")
            Go(grid, 1, "DataGridViewTextBoxColumn5")

            ' The current cell staying in row 0 shows that the move to row 1 was cancelled.
            Assert.Equal(0, grid.CurrentCell.RowIndex)
            Assert.Equal("Item Code must be of 8 digit", grid.Rows(0).ErrorText)
            Assert.Empty(Rows("SELECT id FROM groupDetails WHERE itemName = 'Gauze'"))
        End Using
    End Sub

    <Fact>
    Public Sub An_item_row_with_a_code_in_use_gets_the_screens_message_and_is_not_saved()
        Dim group As Integer = db.Insert("INSERT INTO groupName (groupName) VALUES ('Family Planning')")
        ' The stored item already has code 00000099, the same code typed below, so the new row is
        ' a duplicate.
        db.Insert("INSERT INTO groupDetails (itemId, groupId, itemName, unit, refNo, lmisItem, itemEdit) VALUES ('00000099', @p0, 'Condom', 'Pcs', 52, 0, 0)", group)
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button2.PerformClick()
            lims.MdiChildren.OfType(Of groupitems)().Single().Button1.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of groupdetails)().Single().GroupDetailsDataGridView
            Type(grid, 0, "DataGridViewTextBoxColumn2", "00000099")
            Type(grid, 0, "DataGridViewTextBoxColumn5", "Gauze")
            Type(grid, 0, "DataGridViewTextBoxColumn6", "Pcs")
            Type(grid, 0, "DataGridViewTextBoxColumn7", "52")

            ' The list of messages shown while the move runs, answered Yes, must include one that
            ' starts with the screen's duplicate text.
            Assert.Contains(LmisUploadTests.AnsweringYes(Sub() Go(grid, 1, "DataGridViewTextBoxColumn5")), Function(m) m.StartsWith("Duplicate Itemcode"))
            Assert.Equal(0, grid.CurrentCell.RowIndex)
            Assert.Empty(Rows("SELECT id FROM groupDetails WHERE itemName = 'Gauze'"))
        End Using
    End Sub

    <Fact>
    Public Sub The_last_purchase_order_deleted_with_Yes_is_deleted_from_the_database_with_no_blank_one_saved()
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        ' Both orders carry HsServer.Year as their fiscal year, the value that the next test
        ' expects the screen to give a newly typed order.
        db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('PO-1', '2083', '01', '02', @p0, 'P-7', @p1)", donor, HsServer.Year)
        db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('PO-2', '2083', '01', '03', @p0, 'P-8', @p1)", donor, HsServer.Year)
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button10.PerformClick()
            Dim screen As purchase = lims.MdiChildren.OfType(Of purchase)().Single()
            ' The current cell moves to the last order first, so the deletion acts on row 1 and
            ' not on row 0.
            Go(screen.ItemPurchaseDataGridView, 1, "DataGridViewTextBoxColumn2")
            screen.ItemPurchaseDataGridView.Rows(1).Selected = True
            LmisUploadTests.AnsweringYes(Sub() screen.ToolStripLabel1.PerformClick())

            ' Only PO-1 remains, so PO-2 is gone and no blank order was written in its place.
            Assert.Equal({"PO-1"}, Rows("SELECT doNo FROM itemPurchase"))
        End Using
    End Sub

    <Fact>
    Public Sub The_last_purchase_order_deleted_with_the_Delete_key_is_deleted_and_the_next_one_typed_is_saved_with_its_fiscal_year()
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('PO-1', '2083', '01', '02', @p0, 'P-7', @p1)", donor, HsServer.Year)
        db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('PO-2', '2083', '01', '03', @p0, 'P-8', @p1)", donor, HsServer.Year)
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button10.PerformClick()
            Dim screen As purchase = lims.MdiChildren.OfType(Of purchase)().Single()
            Dim grid As DataGridView = screen.ItemPurchaseDataGridView
            Go(grid, 1, "DataGridViewTextBoxColumn2")
            ' The row header of the last order, then the Delete key.
            grid.Rows(1).Selected = True
            ' OnKeyDown is protected and is called by reflection; its confirmation is answered
            ' Yes, and the editing control is then expected to be open on the row that follows.
            LmisUploadTests.AnsweringYes(Sub() GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {New KeyEventArgs(Keys.Delete)}))
            ' The next order is typed where the key left the cursor, Tab on to its purchase number, and saved.
            grid.EditingControl.Text = "PO-3"
            ' Five Tab presses go from the order number's column to the purchase number's;
            ' ProcessTabKey is protected, so it is also called by reflection.
            For i As Integer = 1 To 5
                GetType(DataGridView).GetMethod("ProcessTabKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {Keys.Tab})
            Next
            grid.EditingControl.Text = "P-9"
            ' Moving to row 0 ends the edit and leaves the new row before the tool-bar Save writes
            ' it.
            Go(grid, 0, "DataGridViewTextBoxColumn2")
            screen.ItemPurchaseBindingNavigatorSaveItem.PerformClick()

            ' Ordered by id, PO-3 follows PO-1 and carries the fiscal year 83/84, which nobody
            ' typed.
            Assert.Equal({"PO-1|P-7|83/84", "PO-3|P-9|83/84"}, Rows("SELECT doNo, purchaseNo, fiscalyear FROM itemPurchase ORDER BY id"))
        End Using
    End Sub

    <Fact>
    Public Sub The_only_purchase_order_taken_with_the_Delete_key_from_its_cell_being_edited_shows_no_error()
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('PO-1', '2083', '01', '02', @p0, 'P-7', @p1)", donor, HsServer.Year)
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button10.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of purchase)().Single().ItemPurchaseDataGridView
            ' Its purchase number clicked (the screen edits on enter), then its row header and the Delete key.
            Go(grid, 0, "DataGridViewTextBoxColumn7")
            ' No message may appear at all, neither a confirmation nor an error, and the empty
            ' table on the next line shows that the order was still deleted.
            Assert.Empty(LmisUploadTests.AnsweringYes(Sub() DeleteKey(grid, 0)))
            Assert.Empty(Rows("SELECT doNo FROM itemPurchase"))
        End Using
    End Sub

    Private Shared Function OpenPurchaseDetails(ByVal lims As LIMS) As purchaseDetails
        Return Details(Of purchase, purchaseDetails)(lims, Menu(lims).Button10, Function(f) f.ItemPurchaseDataGridView)
    End Function

    Private Shared Function OpenExpireDetails(ByVal lims As LIMS) As ItemExpireDetails
        Return Details(Of ItemExpire, ItemExpireDetails)(lims, Menu(lims).Button15, Function(f) f.ItemExpireDataGridView)
    End Function

    ''' <summary>
    ''' Selecting the whole row stands in for the header click, and OnKeyDown is reached by
    ''' reflection because it is protected.
    ''' </summary>
    Private Shared Sub DeleteKey(ByVal grid As DataGridView, ByVal row As Integer)
        ' The row header clicked, then the Delete key.
        grid.Rows(row).Selected = True
        GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {New KeyEventArgs(Keys.Delete)})
    End Sub

    <Fact>
    Public Sub The_Delete_key_on_an_opening_balance_asks_first_and_No_keeps_it()
        ' Nothing else inserts Pills, so the openingBalance row read back below comes from this
        ' call.
        db.Item("Pills", 50)
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button8.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of Form7)().Single().OpeningBalance1DataGridView
            Go(grid, 0, "DataGridViewTextBoxColumn4")

            ' The extra No argument answers the confirmation No; exactly that one question must be
            ' shown, and the row must stay.
            Assert.Equal({"Are you sure you want to delete this row?"}, LmisUploadTests.AnsweringYes(Sub() DeleteKey(grid, 0), "No"))
            Assert.Equal({"Pills"}, Rows("SELECT itemname FROM openingBalance"))
        End Using
    End Sub

    <Fact>
    Public Sub A_quantity_typed_wrong_gets_the_screens_message_and_keeps_the_cell()
        ' The integer db.Item returns is written into itemName below, so that column holds a key
        ' and not text.
        Dim ob As Integer = db.Item("Gloves", 0)
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        Dim order As Integer = db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('PO-1', '2083', '01', '02', @p0, 'P-7', @p1)", donor, HsServer.Year)
        db.Scalar("INSERT INTO itemPurchaseDetails (itemPurchaseId, itemName, purchaseQty, unitRate, total) VALUES (@p0, @p1, 5, 2, 10)", order, ob)
        Using lims As LIMS = db.StartLims()
            Dim grid As DataGridView = OpenPurchaseDetails(lims).ItemPurchaseDetailsDataGridView
            ' 6x is not a number, so leaving the cell must bring up the screen's message.
            Type(grid, 0, "DataGridViewTextBoxColumn6", "6x")

            ' Distinct allows the same message to be shown more than once while the cell is left;
            ' only its text is checked.
            Assert.Equal({"Please specify the numeric value"}, LmisUploadTests.AnsweringYes(Sub() Go(grid, 0, "DataGridViewTextBoxColumn8")).Distinct())
            ' The cell stays in edit mode and the stored quantity stays 5, so the bad text neither
            ' moved the cursor nor reached the table.
            Assert.True(grid.IsCurrentCellInEditMode)
            Assert.Equal({"5"}, Rows("SELECT purchaseQty FROM itemPurchaseDetails"))
        End Using
    End Sub

    <Fact>
    Public Sub A_purchase_detail_typed_then_Enter_and_taken_with_its_row_header_and_the_Delete_key_leaves_no_blank_detail_saved()
        db.Item("Depo", 100)
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('PO-3', '2083', '05', '04', @p0, 'P-9', @p1)", donor, HsServer.Year)
        Using lims As LIMS = db.StartLims()
            Dim details As purchaseDetails = OpenPurchaseDetails(lims)
            Dim grid As DataGridView = details.ItemPurchaseDetailsDataGridView
            Type(grid, 0, "DataGridViewTextBoxColumn3", "Depo")
            Type(grid, 0, "DataGridViewTextBoxColumn6", "7")
            Type(grid, 0, "DataGridViewTextBoxColumn8", "3")
            ' Enter from the last typed cell ends the edit, and the assert right after it shows
            ' the detail saved with quantity 7 and rate 3.00.
            GetType(DataGridView).GetMethod("ProcessDialogKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {Keys.Enter})
            Application.DoEvents()
            Assert.Equal({"7|3.00"}, Rows("SELECT purchaseQty, unitRate FROM itemPurchaseDetails"))
            ' The row header clicked, then the Delete key.
            Dim header As New MouseEventArgs(MouseButtons.Left, 1, grid.RowHeadersWidth \ 2, grid.GetRowDisplayRectangle(0, False).Top + 5, 0)
            GetType(DataGridView).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {header})
            GetType(DataGridView).GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {header})
            ' DeleteKey selects row 0 again and sends Delete, and the table must end empty, with
            ' no blank detail written in its place.
            DeleteKey(grid, 0)

            Assert.Empty(Rows("SELECT id FROM itemPurchaseDetails"))
        End Using
    End Sub

    <Fact>
    Public Sub A_receipts_quantity_changed_after_its_rate_saves_the_total_of_the_new_quantity()
        Dim ob As Integer = db.Item("Gloves", 0)
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        Dim receipt As Integer = db.Insert("INSERT INTO itemReceived (daNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('DA-1', '2083', '05', '12', @p0, 'P-7', @p1)", donor, HsServer.Year)
        db.Scalar("INSERT INTO itemReceivedDetails (itemReceivedId, itemName, unit, receivedQty, unitRate, vat, unitCost, otherExp, total) VALUES (@p0, @p1, 'Tab', 10, 100, 0, 100, 0, 1000)", receipt, ob)
        Using lims As LIMS = db.StartLims()
            ' Button11 opens Form4, and the Details button in its first row opens receivedetails.
            Dim grid As DataGridView = Details(Of Form4, receivedetails)(lims, Menu(lims).Button11, Function(f) f.ItemReceivedDataGridView).ItemReceivedDetailsDataGridView
            ' Only the quantity changes, from 10 to 20; with the stored rate of 100, leaving the
            ' cell must save a total of 20 × 100 = 2000.00 instead of the old 1000.
            Type(grid, 0, "DataGridViewTextBoxColumn8", "20")
            Go(grid, 0, "DataGridViewTextBoxColumn14")

            Assert.Equal({"20|2000.00"}, Rows("SELECT receivedQty, total FROM itemReceivedDetails"))
        End Using
    End Sub

    <Fact>
    Public Sub An_expired_item_typed_with_its_id_is_saved_from_the_tool_bar()
        Dim condom As Integer = db.Item("Condom", 100)
        db.Scalar("INSERT INTO itemExpire (id, year, month, day, fiscalyear) VALUES (1, '2083', '08', '03', @p0)", HsServer.Year)
        Using lims As LIMS = db.StartLims()
            Dim details As ItemExpireDetails = OpenExpireDetails(lims)
            Dim grid As DataGridView = details.ItemExpireDetailsDataGridView
            ' The id is typed at once, before the current cell has moved onto the new item.
            grid.CurrentCell = grid.Rows(grid.Rows.Count - 1).Cells("DataGridViewTextBoxColumn1")
            grid.BeginEdit(True)
            grid.EditingControl.Text = "7"
            Type(grid, 0, "DataGridViewTextBoxColumn3", "Condom")
            Type(grid, 0, "DataGridViewTextBoxColumn4", "3")
            details.ItemExpireDetailsBindingNavigatorSaveItem.PerformClick()

            ' Expected values: id 7 as typed, itemExpireId 1 from the parent entry, the condom's
            ' key as itemName, and quantity 3.
            Assert.Equal({"7|1|" & condom & "|3"}, Rows("SELECT id, itemExpireId, itemName, expireQty FROM itemExpireDetails"))
        End Using
    End Sub

    ''' <summary>Expiry entry 1 with its item 7 (3 condoms), its details screen opened with its Details button: the work
    ''' done there, then the details saved (id|expireQty).</summary>
    Private Function OnExpiredItem7(ByVal work As Action(Of ItemExpireDetails)) As List(Of String)
        ' Each test that uses this starts from the same stored detail 7|3 and compares the rows
        ' left after its work.
        Dim condom As Integer = db.Item("Condom", 100)
        db.Scalar("INSERT INTO itemExpire (id, year, month, day, fiscalyear) VALUES (1, '2083', '08', '03', @p0)", HsServer.Year)
        db.Scalar("INSERT INTO itemExpireDetails (id, itemExpireId, itemName, expireQty) VALUES (7, 1, @p0, 3)", condom)
        Using lims As LIMS = db.StartLims()
            Dim details As ItemExpireDetails = OpenExpireDetails(lims)
            work(details)
            ' Rows reads the table before lims is disposed, while the details screen is still
            ' open.
            Return Rows("SELECT id, expireQty FROM itemExpireDetails")
        End Using
    End Function

    <Fact>
    Public Sub An_expired_item_without_its_id_is_refused_and_not_saved_and_the_app_goes_on()
        Assert.Equal({"7|3"}, OnExpiredItem7(
            Sub(details)
                Dim grid As DataGridView = details.ItemExpireDetailsDataGridView
                ' Row 1 is the new row after stored detail 7, and only its quantity is typed, with
                ' no id.
                Type(grid, 1, "DataGridViewTextBoxColumn4", "4")
                ' A click on the row above.
                LmisUploadTests.AnsweringYes(Sub() Go(grid, 0, "DataGridViewTextBoxColumn4"))
                Application.DoEvents()
                ' The cursor staying on row 1 shows that the move up was refused, and the result
                ' 7|3 shows that nothing new was stored.
                Assert.Equal(1, grid.CurrentCell.RowIndex)
            End Sub))
    End Sub

    <Fact>
    Public Sub An_expired_item_without_its_id_is_taken_away_with_the_Delete_key_and_Save_writes_the_other_rows()
        ' 7|5 is expected: detail 7's change to 5 is kept, while the row without an id is removed.
        Assert.Equal({"7|5"}, OnExpiredItem7(
            Sub(details)
                Dim grid As DataGridView = details.ItemExpireDetailsDataGridView
                Type(grid, 0, "DataGridViewTextBoxColumn4", "5")
                Type(grid, 1, "DataGridViewTextBoxColumn4", "4")
                LmisUploadTests.AnsweringYes(Sub() Go(grid, 0, "DataGridViewTextBoxColumn4"))
                ' Neither the Delete key nor the Save may show a message.
                Assert.Empty(LmisUploadTests.AnsweringYes(Sub()
                                                              DeleteKey(grid, 1)
                                                              details.ItemExpireDetailsBindingNavigatorSaveItem.PerformClick()
                                                          End Sub))
            End Sub))
    End Sub

    <Fact>
    Public Sub An_expired_items_new_row_only_clicked_into_is_not_saved_and_the_app_goes_on()
        Assert.Equal({"7|3"}, OnExpiredItem7(
            Sub(details)
                ' Clicking into the new row and back, then Save, must show no message and store
                ' nothing new.
                Assert.Empty(LmisUploadTests.AnsweringYes(Sub()
                                                              Go(details.ItemExpireDetailsDataGridView, 1, "DataGridViewTextBoxColumn4")
                                                              Go(details.ItemExpireDetailsDataGridView, 0, "DataGridViewTextBoxColumn4")
                                                              details.ItemExpireDetailsBindingNavigatorSaveItem.PerformClick()
                                                          End Sub))
            End Sub))
    End Sub

    <Fact>
    Public Sub A_new_fiscal_year_typed_is_saved_when_its_screen_closes()
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button16.PerformClick()
            Dim years As newfiscalyear = lims.MdiChildren.OfType(Of newfiscalyear)().Single()
            ' Row 1 is the new row after the stored 83/84, and the year is saved by Close alone,
            ' with no Save clicked.
            Type(years.FiscalYearDataGridView, 1, "DataGridViewTextBoxColumn1", "84/85")
            years.Close()

            Assert.Equal({"83/84", "84/85"}, Rows("SELECT year FROM fiscalYear ORDER BY year"))
        End Using
    End Sub

    <Fact>
    Public Sub A_new_fiscal_year_row_only_clicked_into_is_not_saved_and_the_app_goes_on()
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button16.PerformClick()
            Dim years As newfiscalyear = lims.MdiChildren.OfType(Of newfiscalyear)().Single()
            ' New row, back to 83/84, then the new row again: two visits with nothing typed must
            ' still add no year.
            Go(years.FiscalYearDataGridView, 1, "DataGridViewTextBoxColumn1")
            Go(years.FiscalYearDataGridView, 0, "DataGridViewTextBoxColumn1")
            Go(years.FiscalYearDataGridView, 1, "DataGridViewTextBoxColumn1")
            years.Close()

            Assert.Equal({"83/84"}, Rows("SELECT year FROM fiscalYear"))
        End Using
    End Sub

    <Fact>
    Public Sub A_new_fiscal_year_with_only_its_Current_box_ticked_is_refused_and_dropped_by_the_tool_bar_Save()
        TickOnlyCurrent(Sub(years) years.FiscalYearBindingNavigatorSaveItem.PerformClick())
    End Sub

    <Fact>
    Public Sub A_new_fiscal_year_with_only_its_Current_box_ticked_is_refused_and_dropped_as_its_screen_closes()
        TickOnlyCurrent(Sub(years) years.Close())
    End Sub

    ''' <summary>New Fiscal Year: only the new row's Current box ticked, then finish (Save or close): the data refuses the
    ''' yearless row (the grid's error box, the screen handling no DataError), which is dropped.</summary>
    Private Sub TickOnlyCurrent(ByVal finish As Action(Of newfiscalyear))
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button16.PerformClick()
            Dim years As newfiscalyear = lims.MdiChildren.OfType(Of newfiscalyear)().Single()
            ' Only the check box is set, so the row's year stays null.
            Go(years.FiscalYearDataGridView, 1, "DataGridViewCheckBoxColumn1")
            years.FiscalYearDataGridView.CurrentCell.Value = True
            Dim shown = LmisUploadTests.AnsweringYes(Sub() finish(years))

            ' A shown message naming NoNullAllowedException is the table refusing the null year,
            ' and the single 83/84 row shows that the row was dropped.
            Assert.Contains(shown, Function(m) m.Contains("NoNullAllowedException"))
            Assert.Equal({"83/84"}, Rows("SELECT year FROM fiscalYear"))
        End Using
    End Sub

    <Fact>
    Public Sub A_month_chosen_for_an_expiry_before_its_year_is_taken_and_the_app_goes_on()
        Using lims As LIMS = db.StartLims()
            Menu(lims).Button15.PerformClick()
            Dim grid As DataGridView = lims.MdiChildren.OfType(Of ItemExpire)().Single().ItemExpireDataGridView
            Dim shown = LmisUploadTests.AnsweringYes(Sub()
                                                         ' The id, then a month of 05 with no year yet, then
                                                         ' a move off the cell: no message may appear, and
                                                         ' the month must stay 05.
                                                         Type(grid, 0, "DataGridViewTextBoxColumn1", "1")
                                                         Type(grid, 0, "DataGridViewTextBoxColumn3", "05")
                                                         Go(grid, 0, "DataGridViewTextBoxColumn4")
                                                     End Sub)

            Assert.Empty(shown)
            ' Convert.ToString lets the value compare as text, whatever type the cell holds.
            Assert.Equal("05", Convert.ToString(grid.Rows(0).Cells("DataGridViewTextBoxColumn3").Value))
        End Using
    End Sub
End Class
