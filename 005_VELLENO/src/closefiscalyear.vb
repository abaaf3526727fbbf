' Shows the current fiscal year and the one that follows it, then lets the user close the current
' year through closefiscalyears. The load handler reads the current year from fiscalyearBLL and
' enables the close button only in one month of the Nepali date, and the click handler reads that
' year again before closing it.
Namespace VELLENO
Public Class closefiscalyear

    Private Sub closefiscalyear_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CenterToScreen()
        Me.FiscalYearTableAdapter.Fill(Me.HsDataSet.fiscalYear)
        Dim nepalidate As String
        Dim mon As Integer
        Dim currentyear As String
        Dim monthtext As String
        Dim newfyear As String
        Dim fyoperation As fiscalyearBLL = New fiscalyearBLL()
        Dim fiscalyearTable As hsDataSet.fiscalYear3DataTable = New hsDataSet.fiscalYear3DataTable()
        Dim fiscalyearRow As hsDataSet.fiscalYear3Row = fiscalyearTable.NewfiscalYear3Row()
        Dim yearvar As String
        Dim yearend As String
        fiscalyearTable = fyoperation.currentfiscalyear
        ' Assumes currentfiscalyear returns at least one row, and that year looks like "76/77".
        yearvar = fiscalyearTable.Rows(0).Item("year")

        TextBox2.Text = yearvar
        currentyear = "20" + yearvar.Substring(0, 2)

        yearend = yearvar.Substring(3, 2)
        ' With "76/77", yearend is "77", so newfyear is "77/78", because VB converts "77" + 1 to a
        ' number.
        newfyear = yearend & "/" & (yearend + 1)
        TextBox1.Text = newfyear

        nepalidate = webbased.GetNepaliDate()
        monthtext = nepalidate.Substring(5, 2)
        mon = monthtext
        ' The month comes from characters 5–6 of the Nepali date, so the button is enabled only
        ' when that month is 4.
        If mon - 1 = 3 Then
            Button1.Enabled = True
        Else
            Button1.Enabled = False
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim fyoperation As fiscalyearBLL = New fiscalyearBLL()
        Dim fiscalyearTable As hsDataSet.fiscalYear3DataTable = New hsDataSet.fiscalYear3DataTable()
        Dim fiscalyearRow As hsDataSet.fiscalYear3Row = fiscalyearTable.NewfiscalYear3Row()
        Dim yearvar As String
        fiscalyearTable = fyoperation.currentfiscalyear
        ' Reads the year again at click time and does not reuse the value from the load handler.
        yearvar = fiscalyearTable.Rows(0).Item("year")
        Call closefiscalyears(yearvar)
        MessageBox.Show("Fiscal year Successfully Closed.")
    End Sub
End Class
End Namespace
