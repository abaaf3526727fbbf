' Holds login details shared across the application, a database connection check, and a conversion
' of today's date into a Nepali-calendar string. GetNepaliDate counts the days since a fixed start
' date and finds the calendar-table row whose running totals cover that count. It then walks that
' row's twelve month-length columns to find the month and day. getMonthName turns a month number
' and year into a display label.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Namespace VELLENO
Module webbased
    Public user_name, user_password, user_category, user_regionName, user_login As String

    ''' <summary>
    ''' Reports the outcome in a message box; the Finally block closes the connection whether or not
    ''' Open succeeded.
    ''' </summary>
    Public Sub checkconn()
        Dim conn2 As OleDbConnection = New OleDbConnection
        conn2.ConnectionString = "Provider = SQLOLEDB; Data Source=" & My.Settings.lmisServer & ";Initial Catalog=your_database;User ID=your_user;Password=your_password"
        Try
            conn2.Open()
            MessageBox.Show("Connection is successfull")
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            conn2.Close()
        End Try
    End Sub

    Public Function GetNepaliDate()
        Dim stConn As String = "Data Source=.\SQLEXPRESS;Initial Catalog=hs;Integrated Security=True"
        Dim conn As New SqlConnection(stConn)

        'code which will calculate the days elapsed in english date
        Dim dateIs As Date = FormatDateTime(Now, DateFormat.ShortDate)

        Dim nepalidate As String
        nepalidate = "-1"

        Dim startOfEnglishDate As Date = #4/13/1944#

        ' Exit Function here returns Nothing, not "-1".
        If dateIs < startOfEnglishDate Then Exit Function

        Dim daysElapsed As Integer
        ' The +1 makes the start date day 1, so 4/14/1944 gives 2.
        daysElapsed = DateDiff("d", startOfEnglishDate, dateIs) + 1

        'code which will be used to calculate the nepali date
        Dim daysElapsed2 As Integer
        Dim daystillYearEnd As Integer
        daystillYearEnd = 0
        daysElapsed2 = 0

        Dim stSql As String
        stSql = "SELECT * FROM defNepaliCalendar WHERE PTotal<=@days AND CTotal>=@days"
        Dim da As New SqlDataAdapter(stSql, conn)
        ' Fill opens and closes the connection itself, so conn is never opened explicitly.
        da.SelectCommand.Parameters.AddWithValue("@days", daysElapsed)
        Dim dsYr As New DataSet
        da.Fill(dsYr, "PTotal")
        Dim dtYr As DataTable = dsYr.Tables("PTotal")
        Dim PTotal As String
        ' Rows(0) throws if no row covers daysElapsed.
        PTotal = dtYr.Rows(0).Item("PTotal")
        daysElapsed2 = daysElapsed - PTotal

        For Each row In dtYr.Rows
            Dim j As Integer
            For j = 1 To 12 Step 1

                ' Columns 1 to 12 are read by position. For example, with month lengths 31 and 31
                ' and daysElapsed2 = 40, month 1 covers 0 to 30 and month 2 covers 31 to 61. The
                ' day is then 40 - 31 + 1 = 10, giving "year/02/10".
                If daysElapsed2 >= daystillYearEnd And daysElapsed2 < (daystillYearEnd + row(j)) Then
                    Dim day As Integer
                    day = daysElapsed2 - daystillYearEnd + 1
                    nepalidate = dtYr.Rows(0).Item("BSYear") & "/" & Right("0" & j, 2) & "/" & Right("0" & day, 2)
                    ' This leaves only the month loop; the row loop continues.
                    Exit For
                End If
                daystillYearEnd = daystillYearEnd + row(j)
            Next
        Next

        Return nepalidate
    End Function

    Public Function getMonthName(ByVal d As Integer, ByVal y As Integer)
        Dim imonth As Object
        If d = 1 Then
            imonth = "Baishak" & " - " & y
        ElseIf d = 2 Then
            imonth = "Jestha" & " - " & y
        ElseIf d = 3 Then
            imonth = "Asar" & " - " & y
        ElseIf d = 4 Then
            imonth = "Shrawan" & " - " & y
        ElseIf d = 5 Then
            imonth = "Bhadra" & " - " & y
        ElseIf d = 6 Then
            imonth = "Asoj" & " - " & y
        ElseIf d = 7 Then
            imonth = "Kartik" & " - " & y
        ElseIf d = 8 Then
            imonth = "Mangsir" & " - " & y
        ElseIf d = 9 Then
            imonth = "Poush" & " - " & y
        ElseIf d = 10 Then
            imonth = "Magh" & " - " & y
        ElseIf d = 11 Then
            imonth = "Falgun" & " - " & y
        ElseIf d = 0 Then
            ' The & operator binds looser than -, so y - 1 is computed first: (0, 2080) gives
            ' "Chaitra - 2079". Values above 11 return Nothing.
            imonth = "Chaitra" & " - " & y - 1
        Else

        End If

        getMonthName = imonth
    End Function

End Module
End Namespace
