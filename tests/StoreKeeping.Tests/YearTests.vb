Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>Closing a fiscal year, the reports, the stock balance and the monthly LMIS figures.</summary>
Public Class YearTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own HsServer, and Dispose releases it after the test, so the rows a test
    ''' inserts do not reach the other tests.
    ''' </summary>
    Private ReadOnly db As New HsServer()

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    ''' <summary>An item with opening 10, 5 received on 2083/04/10 and 3 issued on 2083/05/02.</summary>
    Private Function Movements() As Integer
        Dim ob As Integer = db.Item("Metronidazole", 10)
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '')")
        ' The date is stored as separate year, month and day strings, and the receipt is tagged
        ' with the fiscal year that is under test.
        Dim receipt As Integer = db.Insert("INSERT INTO itemReceived (daNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('D-1', '2083', '04', '10', @p0, '', @p1)", donor, HsServer.Year)
        db.Scalar("INSERT INTO itemReceivedDetails (itemReceivedId, itemName, receivedQty, unitRate) VALUES (@p0, @p1, 5, 2.5)", receipt, ob)
        Dim hf As Integer = db.Insert("INSERT INTO healthFacilityDetails (districts, healthFacilityTypes, healthFacilityName) VALUES (27, 3, 'Kalimati HP')")
        ' Facility 27/3 matches the facility row inserted above, and the issue falls in month 05
        ' of the same fiscal year.
        Dim issue As Integer = db.Insert("INSERT INTO itemIssued (hfNo, year, month, day, distirct, healthFacilityType, healthFacilityName, fiscalyear) VALUES ('H-1', '2083', '05', '02', 27, 3, @p0, @p1)", hf, HsServer.Year)
        db.Scalar("INSERT INTO itemIssuedDetails (itemIssuedId, itemId, issueQuantity, unitRate) VALUES (@p0, @p1, 3, 2.5)", issue, ob)
        Return ob
    End Function

    <Fact>
    Public Sub Closing_a_year_carries_each_items_stock_into_the_next()
        Dim ob As Integer = Movements()
        ' Closing the year is expected to make the following year current and to give it an
        ' opening balance for each item.
        closefiscalyears(HsServer.Year)

        Assert.Equal("84/85", New fiscalyearBLL().currentfiscalyear().Single().year)
        Assert.True(CBool(db.Scalar("SELECT closed FROM fiscalYear WHERE year = @p0", HsServer.Year)))
        ' Opening 10 plus received 5 minus issued 3 gives the carried balance of 12.
        Assert.Equal(12D, New openingbalanceBLL().findall("84/85").Single().openingBal)
    End Sub

    <Fact>
    Public Sub A_failed_close_leaves_the_year_open()
        Dim ob As Integer = Movements()
        ' Creating next year's row ahead of time, plus an opening balance for the same item, is
        ' the setup under which the close is expected to throw.
        db.Scalar("INSERT INTO fiscalYear (year, currentfy, closed) VALUES ('84/85', 0, 0)")
        db.Scalar("INSERT INTO openingBalance (fiscalYear, itemId, openingBal) SELECT '84/85', itemId, 1 FROM openingBalance WHERE id = @p0", ob)

        Assert.ThrowsAny(Of Exception)(Sub() closefiscalyears(HsServer.Year))
        ' After the exception the current year and its closed flag must be unchanged, so no part
        ' of the close may persist.
        Assert.Equal(HsServer.Year, New fiscalyearBLL().currentfiscalyear().Single().year)
        Assert.False(CBool(db.Scalar("SELECT closed FROM fiscalYear WHERE year = @p0", HsServer.Year)))
    End Sub

    <Fact>
    Public Sub The_menu_hands_the_period_and_program_to_the_program_report()
        db.Item("Zinc", 5)
        ' The menu opens its forms inside the application's LIMS, its default instance.
        Using lims As LIMS = db.StartLims()
            Dim menu As HS = lims.MdiChildren.OfType(Of HS)().Single()
            ' Picking month 05 sets the start of the period passed to the report.
            menu.ComboBox2.SelectedItem = "05"
            ' The database ships its programs before the one made here.
            menu.ComboBox6.SelectedIndex = menu.ComboBox6.FindStringExact("Program of Zinc")
            menu.Button21.PerformClick()

            Dim report As Report11 = lims.MdiChildren.OfType(Of Report11)().Single()
            Dim document As ReportDocument = report.CrystalReportViewer1.ReportSource
            ' Reads the first current value of the named parameter on the report the viewer is
            ' showing.
            Dim value = Function(name As String) CType(document.DataDefinition.ParameterFields(name).CurrentValues(0), ParameterDiscreteValue).Value
            Assert.Equal("Program of Zinc", value("program"))
            ' The period starts at the chosen month with day 00 and runs to the end of the fiscal
            ' year, 2084/03/32.
            Assert.Equal("2083/05/00", value("fyear"))
            Assert.Equal("2084/03/32", value("syear"))
            report.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Stock_balance_of_a_year_lists_opening_received_and_issued()
        Movements()
        ' The menu's report list, the year chosen, then its Stock Balance entry.
        Using lims As LIMS = db.StartLims()
            lims.MdiChildren.OfType(Of HS)().Single().Button18.PerformClick()
            Dim query As ReportQuery10 = lims.MdiChildren.OfType(Of ReportQuery10)().Single()
            query.ComboBox1.SelectedIndex = query.ComboBox1.FindStringExact(HsServer.Year)
            ' Selecting this entry fills the balance table and opens ReportQuery7, which is closed
            ' once it has opened.
            query.ListBox1.SelectedIndex = 6
            lims.MdiChildren.OfType(Of ReportQuery7)().Single().Close()
        End Using

        ' Three rows are expected: the opening, the receipt and the issue.
        Assert.Equal(3, CInt(db.Scalar("SELECT COUNT(*) FROM balance")))
        ' These assertions treat the opening 10 as received quantity, so 10 plus 5 gives 15.
        Assert.Equal(15D, CDec(db.Scalar("SELECT SUM(received_qty) FROM balance")))
        Assert.Equal(3D, CDec(db.Scalar("SELECT SUM(issued_qty) FROM balance")))
        ' The issue row's date is built from the stored year, month and day, giving 2083/05/02.
        Assert.Equal("2083/05/02", db.Scalar("SELECT [Date] FROM balance WHERE issued_qty > 0"))
    End Sub

    <Fact>
    Public Sub The_upload_screen_shows_todays_Nepali_date_from_the_calendar_table()
        Dim bs As String = Nothing
        Using lims As LIMS = db.StartLims()
            lims.MdiChildren.OfType(Of HS)().Single().Button19.PerformClick()
            bs = lims.MdiChildren.OfType(Of upload)().Single().Label1.Text
        End Using
        Assert.Matches("^\d{4}/\d{2}/\d{2}$", bs)
        ' A Nepali year runs 56 or 57 ahead of the Gregorian one depending on the time of year, so
        ' either value passes.
        Assert.InRange(CInt(bs.Substring(0, 4)), Now.Year + 56, Now.Year + 57)
    End Sub

    <Fact>
    Public Sub The_menu_hands_the_period_to_the_facility_report_from_the_first_day_of_its_first_month()
        Using lims As LIMS = db.StartLims()
            lims.MdiChildren.OfType(Of HS)().Single().Button25.PerformClick()

            Dim report As Report13 = lims.MdiChildren.OfType(Of Report13)().Single()
            Dim document As ReportDocument = report.CrystalReportViewer1.ReportSource
            Dim value = Function(name As String) CType(document.DataDefinition.ParameterFields(name).CurrentValues(0), ParameterDiscreteValue).Value
            ' With no month chosen, the period starts at month 04, the first month of the fiscal
            ' year.
            Assert.Equal("2083/04/00", value("fyear"))
            Assert.Equal("2084/03/32", value("syear"))
            report.Close()
        End Using
    End Sub
End Class
