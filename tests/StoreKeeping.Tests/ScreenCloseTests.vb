Imports System.Windows.Forms

''' <summary>Closing a screen under Mono: the purchase order's Details, closed, gives its place back to the
''' purchase order that opened it, which its Load had disabled and its closing enabled, not to the main screen behind.</summary>
Public Class ScreenCloseTests
    Implements IDisposable

    Private ReadOnly db As New HsServer()

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub Closing_a_purchase_orders_details_brings_the_purchase_order_back_and_closing_that_the_main_screen()
        Dim donor As Integer = db.Insert("INSERT INTO donors (name, pan) VALUES ('UNICEF', '301')")
        db.Insert("INSERT INTO itemPurchase (doNo, year, month, day, donor, purchaseNo, fiscalyear) VALUES ('1', '2083', '05', '04', @p0, 'P-1', @p1)", donor, HsServer.Year)
        Using lims As LIMS = db.StartLims()
            Dim menu As HS = lims.MdiChildren.OfType(Of HS)().Single()
            Dim details As purchaseDetails = EntryGridTests.Details(Of purchase, purchaseDetails)(lims, menu.Button10, Function(f) f.ItemPurchaseDataGridView)
            Dim order As purchase = lims.MdiChildren.OfType(Of purchase)().Single()
            Assert.False(order.ItemPurchaseDataGridView.Enabled)

            details.Button1.PerformClick()
            Application.DoEvents()
            Assert.Same(order, CType(lims, Form).ActiveMdiChild)
            Assert.True(order.ItemPurchaseDataGridView.Enabled)

            order.Button1.PerformClick()
            Application.DoEvents()
            Assert.Same(menu, CType(lims, Form).ActiveMdiChild)
            Assert.True(menu.Button10.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Closing_the_issues_enables_the_menu_that_opened_them_when_a_report_was_opened_before_that_menu()
        Using lims As LIMS = db.StartLims()
            ' A report left open, then the office screen, whose closing puts a new menu after the report.
            Dim menu As HS = lims.MdiChildren.OfType(Of HS)().Single()
            menu.Button20.PerformClick()
            Application.DoEvents()
            menu.Activate()
            Application.DoEvents()
            menu.Button1.PerformClick()
            Application.DoEvents()
            lims.MdiChildren.OfType(Of officename)().Single().Close()
            Application.DoEvents()
            menu = lims.MdiChildren.OfType(Of HS)().Single()

            menu.Button12.PerformClick()
            Application.DoEvents()
            Assert.False(menu.Button12.Enabled)
            lims.MdiChildren.OfType(Of Form5)().Single().Button1.PerformClick()
            Application.DoEvents()
            Assert.True(menu.Button12.Enabled)
        End Using
    End Sub
End Class
