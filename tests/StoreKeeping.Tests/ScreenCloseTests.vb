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
        Using lims As LIMS = db.StartLims()
            Dim menu As HS = lims.MdiChildren.OfType(Of HS)().Single()
            menu.Button10.PerformClick()
            Application.DoEvents()
            Dim order As purchase = lims.MdiChildren.OfType(Of purchase)().Single()
            ' The purchase order's Details hands its row on in the form4_ fields, as purchase does.
            form4_id = "1" : form4_dano = "1" : form4_year = "2083" : form4_month = "05" : form4_day = "04" : form4_dohs = "1" : form4_purchaseno = "P-1"
            Dim details As New purchaseDetails With {.WindowState = FormWindowState.Maximized, .MdiParent = lims}
            details.Show()
            Application.DoEvents()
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
End Class
