Imports System.Data.SqlClient

''' <summary>S17: the district's tables go to the central LMIS server, whose address is the app's setting.</summary>
Public Class UploadTests
    Implements IDisposable

    Private ReadOnly db As New HsServer("ns3cpaccess1_june132011LMIS=lmis.sql")

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Dispose()
    End Sub

    <Fact>
    Public Sub Synchronize_sends_the_districts_stock_to_the_central_server_named_in_the_settings()
        db.Item("ORS", 10)
        Global.My.MySettings.Default.Item("lmisServer") = "127.0.0.1," & db.Port
        Call New synchronize().uploadDetails()

        Using central As New SqlConnection("Data Source=127.0.0.1," & db.Port & ";Initial Catalog=ns3cpaccess1_june132011LMIS;User ID=lmis;Password=x")
            central.Open()
            Dim row As New DataTable()
            Call New SqlDataAdapter("SELECT itemname, openingBal, district_id FROM openingbalance", central).Fill(row)
            Assert.Equal("ORS", row.Rows.Cast(Of DataRow)().Single()("itemname"))
            Assert.Equal(10D, CDec(row.Rows(0)("openingBal")))
            Assert.Equal(27, CInt(row.Rows(0)("district_id")))
        End Using
    End Sub
End Class
