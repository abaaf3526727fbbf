Imports System.Windows.Forms

''' <summary>The start (LIMS with the menu HS inside it, the backup reminder, the stock check).</summary>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly db As New HsServer()

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>Shows LIMS as the application does and returns the captions of the message boxes its Load raised.</summary>
    Private Function Start(ByVal lims As LIMS) As List(Of String)
        ' Show runs LIMS's Load, and any box Load raises is closed by Answering and recorded by
        ' its caption.
        Return Answering(Sub() lims.Show())
    End Function

    ''' <summary>Runs an action, closing each message box it raises; returns their captions.</summary>
    Private Function Answering(ByVal action As Action) As List(Of String)
        Dim shown As New List(Of String)
        ' Unlike AnsweringYes, this handler never clicks a button. It records each modal form's
        ' caption (f.Text), not the message, and closes the form.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ' The OpenForms snapshot is needed because closing a form
                                    ' removes it from the collection during the loop.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        If f.Modal Then
                                            shown.Add(f.Text)
                                            f.Close()
                                        End If
                                    Next
                                End Sub
        ' The timer runs only around action, so boxes raised later are left open.
        closer.Start()
        action()
        closer.Stop()
        Return shown
    End Function

    <Fact>
    Public Sub Start_shows_the_menu_inside_LIMS_and_warns_of_an_item_below_zero()
        ' The backup is dated now, so the only thing Load can report is the stock check.
        db.Scalar("INSERT INTO backupstatus (id, backupdate, status) VALUES (1, @p0, 1)", Now)
        Dim paracetamol As Integer = db.Item("Paracetamol", 10)
        ' Zinc ends at its opening 4, above zero, so only Paracetamol should appear on the warning
        ' screen.
        db.Item("Zinc", 4)
        Dim issue As Integer = db.Insert("INSERT INTO itemIssued (hfNo, year, month, day, fiscalyear) VALUES ('1', '2083', '05', '01', @p0)", HsServer.Year)
        db.Scalar("INSERT INTO itemIssuedDetails (itemIssuedId, itemId, issueQuantity) VALUES (@p0, @p1, 12)", issue, paracetamol)
        Dim receipt As Integer = db.Insert("INSERT INTO itemReceived (daNo, year, month, day, fiscalyear) VALUES ('D-1', '2083', '04', '10', @p0)", HsServer.Year)
        db.Scalar("INSERT INTO itemReceivedDetails (itemReceivedId, itemName, receivedQty) VALUES (@p0, @p1, 5)", receipt, paracetamol)
        Dim disposal As Integer = db.Insert("INSERT INTO itemDisposed (disposalNo, year, month, day, fiscalyear) VALUES ('DS-1', '2083', '07', '01', @p0)", HsServer.Year)
        db.Scalar("INSERT INTO itemDisposeDetails (disposedId, itemId, disposedQuantity) VALUES (@p0, @p1, 1)", disposal, paracetamol)
        Dim form As Integer = db.Insert("INSERT INTO magfaram (hfNo, year, month, day, fiscalyear) VALUES ('M-1', '2083', '06', '03', @p0)", HsServer.Year)
        ' The Mag Faram asked for 9 but only the 3 in issueQuantityIssued reduce the stock, as the
        ' expected -1 shows.
        db.Scalar("INSERT INTO magfaramdetails (itemIssuedId, itemId, issueQuantity, issueQuantityIssued) VALUES (@p0, @p1, 9, 3)", form, paracetamol)

        ' A new LIMS is built here, rather than the default instance, so each Start runs a fresh
        ' Load.
        Using lims As New LIMS()
            Assert.Empty(Start(lims))
            ' The menu must be the first MDI child.
            Assert.IsType(Of HS)(lims.MdiChildren(0))
            ' The stock warning opens as an MDI screen, not as a box; Single requires exactly one.
            Dim warning As NegativeItemsValue = lims.MdiChildren.OfType(Of NegativeItemsValue)().Single()
            Dim row As DataGridViewRow = warning.DataGridView1.Rows.Cast(Of DataGridViewRow)().Single()
            Assert.Equal("Paracetamol", row.Cells("Item Name").Value)
            ' 10 opening + 5 received - 1 disposed - 12 issued - 3 given on the Mag Faram.
            Assert.Equal(-1, row.Cells("Stock").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Start_asks_for_a_backup_only_when_the_last_one_is_more_than_seven_days_old()
        ' An 8-day-old backup makes Load raise the "Backup Status" box.
        db.Scalar("INSERT INTO backupstatus (id, backupdate, status) VALUES (1, @p0, 1)", Now.AddDays(-8))
        Using lims As New LIMS()
            Assert.Equal({"Backup Status"}, Start(lims))
            ' When the reminder appears, no stock warning screen is opened.
            Assert.Empty(lims.MdiChildren.OfType(Of NegativeItemsValue)())
        End Using
        ' At 7 days and 23 hours no box appears, so the reminder needs the 8 days of the first
        ' case.
        db.Scalar("UPDATE backupstatus SET backupdate = @p0", Now.AddDays(-7).AddHours(-23))
        Using lims As New LIMS()
            Assert.Empty(Start(lims))
        End Using
    End Sub
    <Fact>
    Public Sub A_screen_shows_the_rows_its_Load_fills_and_adds_no_empty_one()
        db.Scalar("INSERT INTO backupstatus (id, backupdate, status) VALUES (1, @p0, 1)", Now)
        db.Item("Paracetamol", 10)
        db.Item("Zinc", 4)
        ' The default form instance is used, as the application itself does.
        Using lims As LIMS = Global.My.MyProject.Forms.LIMS
            Start(lims)
            ' Opening Balance fills its table twice in Load, in an edit-on-enter grid.
            lims.MdiChildren.OfType(Of HS)().Single().Button8.PerformClick()
            Dim balances As Form7 = lims.MdiChildren.OfType(Of Form7)().Single()
            Dim rows = balances.OpeningBalance1DataGridView.Rows.Cast(Of DataGridViewRow)()
            ' The new-row placeholder of an editable grid is skipped. Each item appears once even
            ' though Load fills the table twice.
            Assert.Equal({"Paracetamol", "Zinc"}, rows.Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells("itemname").Value))
            ' Nothing is pending in the data set, so no empty row was added to the table.
            Assert.Null(balances.HsDataSet.GetChanges())
        End Using
    End Sub

    <Fact>
    Public Sub Each_entry_of_the_menu_opens_its_screen()
        db.Scalar("INSERT INTO backupstatus (id, backupdate, status) VALUES (1, @p0, 1)", Now)
        db.Item("Paracetamol", 10)
        Using lims As LIMS = Global.My.MyProject.Forms.LIMS
            Start(lims)
            ' officename closes the menu while it is open and opens a new one when it closes.
            Dim menu = Function() lims.MdiChildren.OfType(Of HS)().Single()
            ' The entries are every group box's buttons flattened in Controls order. Index i is
            ' the i-th entry of the list checked at the end.
            Dim entry = Function(i As Integer) menu().Controls.OfType(Of GroupBox)().SelectMany(Function(g) g.Controls.OfType(Of Button)()).ElementAt(i)
            Dim opened As New List(Of String)
            ' Indexes 0 to 25 cover the 26 entries whose screens are listed below.
            For i As Integer = 0 To 25
                Dim messages = Answering(Sub() entry(i).PerformClick())
                Assert.Empty(messages)
                ' Each click must open exactly one screen besides the menu; otherwise all open
                ' children's type names become the failure text.
                Dim screens = lims.MdiChildren.Where(Function(f) Not TypeOf f Is HS).ToList()
                Assert.True(screens.Count = 1, String.Join(", ", lims.MdiChildren.Select(Function(f) f.GetType().Name)))
                Dim screen As Form = screens(0)
                opened.Add(screen.GetType().Name)
                screen.Close()
                ' Closing a screen must enable again the entry that opened it.
                Assert.True(entry(i).Enabled, entry(i).Text & " left the menu disabled")
            Next
            Assert.Equal({"officename", "groupitems", "listhealthcommodities", "healthfacility", "healthfacilitydetails", "donors", "Form2", "Form7",
                          "backupReminderSettings", "purchase", "Form4", "Form5", "magfaram", "commoditydisposed", "ItemExpire", "newfiscalyear",
                          "closefiscalyear", "ReportQuery10", "upload", "Report9", "Report11", "Report11all", "Report12", "Report12all", "Report13", "Form18"},
                         opened)
        End Using
    End Sub

    <Fact>
    Public Sub With_no_current_fiscal_year_the_app_starts_and_the_screens_that_only_show_the_year_open()
        db.Scalar("INSERT INTO backupstatus (id, backupdate, status) VALUES (1, @p0, 1)", Now)
        db.Item("Paracetamol", 10)
        ' A year whose Current box is cleared in New Fiscal Year leaves no current year.
        db.Scalar("UPDATE fiscalYear SET currentfy = 0")
        Using lims As LIMS = Global.My.MyProject.Forms.LIMS
            Assert.Empty(Start(lims))
            Dim menu = Function() lims.MdiChildren.OfType(Of HS)().Single()
            Dim entry = Function(i As Integer) menu().Controls.OfType(Of GroupBox)().SelectMany(Function(g) g.Controls.OfType(Of Button)()).ElementAt(i)
            Dim opened As New List(Of String)
            ' groupitems, listhealthcommodities, healthfacility, donors.
            For Each i As Integer In {1, 2, 3, 5}
                Assert.Empty(Answering(Sub() entry(i).PerformClick()))
                ' Single both checks that exactly one screen opened and returns it.
                Dim screen As Form = lims.MdiChildren.Single(Function(f) Not TypeOf f Is HS)
                opened.Add(screen.GetType().Name)
                screen.Close()
                Assert.True(entry(i).Enabled, entry(i).Text & " left the menu disabled")
            Next
            Assert.Equal({"groupitems", "listhealthcommodities", "healthfacility", "donors"}, opened)
        End Using
    End Sub
End Class
