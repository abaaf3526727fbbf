Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>The monthly upload (menu "Upload to Web-based LMIS") sends last month's figures of the LMIS items that
''' hs.sql ships to the central LMIS (lmis.sql), whose item list knows their codes.</summary>
Public Class LmisUploadTests
    Implements IDisposable

    ''' <summary>
    ''' Each extra argument is name=script, and both names are created from lmis.sql on the same
    ''' server. The upload can then reach the central databases the test reads afterwards.
    ''' </summary>
    Private ReadOnly db As New HsServer("ns3cpaccess1_june132011LMIS=lmis.sql", "<database>=lmis.sql")

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>Runs an action, answering Yes (or the answer given) to each question box it raises and closing the other
    ''' boxes; returns the boxes' messages.</summary>
    Friend Shared Function AnsweringYes(ByVal action As Action, Optional ByVal answer As String = "Yes") As List(Of String)
        Dim shown As New List(Of String)
        ' A Windows Forms Timer ticks on the UI thread, including inside the message loop a modal
        ' box runs. While action is blocked on a box, the handler still gets to answer it.
        Dim closer As New Timer With {.Interval = 200}
        AddHandler closer.Tick, Sub()
                                    ' ToList takes a snapshot first, because clicking or closing a
                                    ' box changes Application.OpenForms during the loop.
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        ' Only modal forms are treated as boxes, so the MDI
                                        ' screens the action opens are left alone.
                                        If f.Modal Then
                                            ' Mono's message box draws its text, kept in msgbox_text.
                                            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                            ' When the field is absent the box is still answered
                                            ' but adds nothing to the returned list.
                                            If text IsNot Nothing Then shown.Add(CStr(text.GetValue(f)))
                                            ' The ampersand is removed before comparing, because a
                                            ' mnemonic like "&Yes" would otherwise not match the
                                            ' answer.
                                            Dim yes As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = answer)
                                            ' Boxes without a matching button, such as plain
                                            ' notices, are closed instead.
                                            If yes IsNot Nothing Then yes.PerformClick() Else f.Close()
                                        End If
                                    Next
                                End Sub
        closer.Start()
        action()
        ' The timer is stopped as soon as action returns, so boxes raised afterwards are not
        ' answered.
        closer.Stop()
        Return shown
    End Function

    <Fact>
    Public Sub The_monthly_upload_sends_last_months_figures_of_an_LMIS_item_to_the_central_server()
        ' The upload covers the month before today's (Bikram Sambat) month of the current fiscal year.
        Dim month As Integer = (DateAndTime.Month(GetNepaliDate()) + 10) Mod 12 + 1
        ' Months 4 to 12 take the first half of the fiscal year and months 1 to 3 the second. With
        ' "83/84", month 4 gives "2083" and month 2 gives "2084".
        Dim year As String = "20" & If(month >= 4, HsServer.Year.Substring(0, 2), HsServer.Year.Substring(3, 2))
        ' The database ships this code as an LMIS item; its row id is what openingBalance.itemId
        ' refers to.
        Dim condom As Integer = CInt(db.Scalar("SELECT id FROM groupDetails WHERE itemId = 'FP001' AND lmisItem = 1"))
        ' The opening balance of 100 is the figure expected back as pastmedicine.
        Dim ob As Integer = db.Insert("INSERT INTO openingBalance (fiscalYear, itemId, openingBal, rate, stockBookNo, code, unit, itemname) VALUES (@p0, @p1, 100, 5, 'SB-1', 'FP001', 'Pcs', 'Male Condom')", HsServer.Year, condom)
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNFPA', '1')")
        ' The receipt is dated in the month being uploaded, so its 50 count as that month's
        ' receipts.
        Dim receipt As Integer = db.Insert("INSERT INTO itemReceived (daNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('D-1', @p0, @p1, '05', @p2, 'P-1', @p3)", year, month.ToString("00"), donor, HsServer.Year)
        db.Scalar("INSERT INTO itemReceivedDetails (itemReceivedId, itemName, receivedQty, unitRate) VALUES (@p0, @p1, 50, 5)", receipt, ob)
        Dim facility As Integer = db.Insert("INSERT INTO healthFacilityDetails (districts, healthFacilityTypes, healthFacilityName) VALUES (27, 3, 'Tokha Health Post')")
        Dim issue As Integer = db.Insert("INSERT INTO itemIssued (hfNo, year, month, day, distirct, healthFacilityType, healthFacilityName, fiscalyear) VALUES ('H-1', @p0, @p1, '08', 27, 3, @p2, @p3)", year, month.ToString("00"), facility, HsServer.Year)
        ' The 30 issued in the same month are expected back as currentUse.
        db.Scalar("INSERT INTO itemIssuedDetails (itemIssuedId, itemId, issueQuantity, unitRate) VALUES (@p0, @p1, 30, 5)", issue, ob)
        db.Scalar("INSERT INTO backupstatus (id, backupdate, status) VALUES (1, @p0, 1)", Now)
        ' lmisServer is pointed at the test server as "host,port", the SqlClient form for a data
        ' source on an explicit port.
        Global.My.MySettings.Default.Item("lmisServer") = "127.0.0.1," & db.Port

        Using lims As LIMS = Global.My.MyProject.Forms.LIMS
            lims.Show()
            Application.DoEvents()
            ' Button19 on the menu opens the upload screen.
            lims.MdiChildren.OfType(Of HS)().Single().Button19.PerformClick()
            Dim form As upload = lims.MdiChildren.OfType(Of upload)().Single()
            ' Every confirmation the upload raises is answered Yes.
            AnsweringYes(Sub() form.Button1.PerformClick())
        End Using

        Using central As New SqlConnection("Data Source=127.0.0.1," & db.Port & ";Initial Catalog=<database>;User ID=lmis;Password=x")
            central.Open()
            Dim rows As New DataTable()
            Call New SqlDataAdapter("SELECT codenumber, pastmedicine, currentMedicine, currentUse, notUseable, categoryname, entrymonth FROM tbl_itemusedetails", central).Fill(rows)
            ' Single asserts that exactly one item row was sent; any other LMIS item without
            ' figures must send nothing.
            Dim row As DataRow = rows.Rows.Cast(Of DataRow)().Single()
            Assert.Equal("FP001", row("codenumber"))
            ' 100 opening, 50 received, 30 issued; nothing was disposed, so notUseable is 0.
            Assert.Equal({100D, 50D, 30D, 0D}, {CDec(row("pastmedicine")), CDec(row("currentMedicine")), CDec(row("currentUse")), CDec(row("notUseable"))})
            Assert.Equal("Family Planning", row("categoryname"))
            ' entrymonth is the month number computed above, not a date.
            Assert.Equal(month, CInt(row("entrymonth")))
        End Using
        ' After the upload the district's tables are synchronized.
        Using central As New SqlConnection("Data Source=127.0.0.1," & db.Port & ";Initial Catalog=ns3cpaccess1_june132011LMIS;User ID=lmis;Password=x")
            central.Open()
            ' Exactly one issued-details row for district 27 reaches the central database, namely
            ' the issue inserted above.
            Assert.Equal(1, CInt(New SqlCommand("SELECT COUNT(*) FROM itemIssuedDetails WHERE district_id = 27", central).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub In_the_first_month_of_the_year_the_upload_sends_the_last_months_figures_as_month_12()
        ' The calendar is set so that today is the 6th of month 1 (Baishakh): the month before is month 12.
        Dim days As Integer = CInt(DateDiff("d", #4/13/1944#, Today)) + 1
        Dim bsYear As Integer = CInt(db.Scalar("SELECT BSYear FROM defNepaliCalendar WHERE PTotal <= @p0 AND CTotal >= @p0", days))
        ' Setting PTotal to five days before today makes today's offset 5 into that year, which
        ' makes today the 6th day of its first month.
        db.Scalar("UPDATE defNepaliCalendar SET PTotal = @p0 WHERE BSYear = @p1", days - 5, bsYear)
        Assert.Equal(bsYear & "/01/06", GetNepaliDate())
        Dim condom As Integer = CInt(db.Scalar("SELECT id FROM groupDetails WHERE itemId = 'FP001' AND lmisItem = 1"))
        Dim ob As Integer = db.Insert("INSERT INTO openingBalance (fiscalYear, itemId, openingBal, rate, stockBookNo, code, unit, itemname) VALUES (@p0, @p1, 100, 5, 'SB-1', 'FP001', 'Pcs', 'Male Condom')", HsServer.Year, condom)
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNFPA', '1')")
        ' The receipt is dated month 12 of 2083. Only 12 stored as entrymonth shows the upload
        ' counted the month before month 1.
        Dim receipt As Integer = db.Insert("INSERT INTO itemReceived (daNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('D-1', '2083', '12', '05', @p0, 'P-1', @p1)", donor, HsServer.Year)
        db.Scalar("INSERT INTO itemReceivedDetails (itemReceivedId, itemName, receivedQty, unitRate) VALUES (@p0, @p1, 50, 5)", receipt, ob)
        Global.My.MySettings.Default.Item("lmisServer") = "127.0.0.1," & db.Port

        Using lims As LIMS = db.StartLims()
            lims.MdiChildren.OfType(Of HS)().Single().Button19.PerformClick()
            ' The upload screen is taken as an MDI child inside the action, and its confirmations
            ' are answered Yes.
            AnsweringYes(Sub() lims.MdiChildren.OfType(Of upload)().Single().Button1.PerformClick())
        End Using

        Using central As New SqlConnection("Data Source=127.0.0.1," & db.Port & ";Initial Catalog=<database>;User ID=lmis;Password=x")
            central.Open()
            Dim rows As New DataTable()
            Call New SqlDataAdapter("SELECT codenumber, pastmedicine, currentMedicine, entrymonth FROM tbl_itemusedetails", central).Fill(rows)
            Dim row As DataRow = rows.Rows.Cast(Of DataRow)().Single()
            Assert.Equal("FP001", row("codenumber"))
            ' pastmedicine and currentMedicine come from the 100 opening and the 50 received in
            ' month 12.
            Assert.Equal({100D, 50D}, {CDec(row("pastmedicine")), CDec(row("currentMedicine"))})
            Assert.Equal(12, CInt(row("entrymonth")))
        End Using
    End Sub
End Class
