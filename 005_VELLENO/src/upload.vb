' Prepares and uploads the previous month's stock figures. On load, the form reads the current
' fiscal year, works out the previous month and calls monthreport with that month's date bounds.
' On the button click, it checks the web LMIS server for an earlier upload of the same month and
' place. It then copies each row of the local monthReport table whose item code exists on the
' server into tbl_itemusedetails inside one transaction. After the commit it calls
' synchronize.uploadDetails.
Imports System.Data.SqlClient

Namespace VELLENO
Public Class upload

    Private Sub upload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Month minus one names the month being reported and uploaded, not the current one.
        Me.Text = "Upload data of - " & getMonthName(DateAndTime.Month(GetNepaliDate()) - 1, DateAndTime.Year(GetNepaliDate())) & " to Web-Based LMIS"
        Me.Cursor = Cursors.WaitCursor
        Label1.Text = GetNepaliDate()
        Label2.Text = "Upload data of - " & getMonthName(DateAndTime.Month(GetNepaliDate()) - 1, DateAndTime.Year(GetNepaliDate()))
        'balance auto fetch procedure start
        Dim fybl As New fiscalyearBLL
        Dim fy As New hsDataSet.fiscalYear3DataTable
        Dim Rowfy As hsDataSet.fiscalYear3Row = fy.NewfiscalYear3Row
        fy = fybl.currentfiscalyear
        ' Only the first row's year column is read. The code below needs at least five characters:
        ' characters 0-1 hold the first year's last two digits and characters 3-4 hold the second
        ' year's.
        Dim currentfy As String = fy.Rows(0)("year")

        new_bal_del(currentfy)
        ' For example, a value whose characters 0-1 are 80 and 3-4 are 81 gives currentfyear1
        ' "2080" and currentfyear2 "2081".
        Dim currentfyear1 As String = "20" & currentfy.Substring(0, 2)
        Dim currentfyear2 As String = "20" & currentfy.Substring(3, 2)
        ' (month + 10) Mod 12 + 1 gives the previous month with wrap-around: month 5 gives 15 Mod
        ' 12 + 1 = 4, and month 1 gives 11 + 1 = 12. Months 4 to 12 use the fiscal year's first
        ' calendar year and months 1 to 3 use its second.
        Select Case (DateAndTime.Month(GetNepaliDate()) + 10) Mod 12 + 1
            Case 4
                ' Each call passes the previous month's day 32 (day 00 for month 4, where the
                ' fiscal year starts), then day 01 and day 32 of the reported month. Day 32 acts
                ' as an upper bound above any real day.
                Call monthreport(currentfyear1 & "0400", currentfyear1 & "0401", currentfyear1 & "0432")
            Case 5
                Call monthreport(currentfyear1 & "0432", currentfyear1 & "0501", currentfyear1 & "0532")
            Case 6
                Call monthreport(currentfyear1 & "0532", currentfyear1 & "0601", currentfyear1 & "0632")
            Case 7
                Call monthreport(currentfyear1 & "0632", currentfyear1 & "0701", currentfyear1 & "0732")
            Case 8
                Call monthreport(currentfyear1 & "0732", currentfyear1 & "0801", currentfyear1 & "0832")
            Case 9
                Call monthreport(currentfyear1 & "0832", currentfyear1 & "0901", currentfyear1 & "0932")
            Case 10
                Call monthreport(currentfyear1 & "0932", currentfyear1 & "1001", currentfyear1 & "1032")
            Case 11
                Call monthreport(currentfyear1 & "1032", currentfyear1 & "1101", currentfyear1 & "1132")
            Case 12
                Call monthreport(currentfyear1 & "1132", currentfyear1 & "1201", currentfyear1 & "1232")
            Case 1
                ' Month 12 belongs to the first year, so the opening bound uses currentfyear1
                ' while the range uses currentfyear2.
                Call monthreport(currentfyear1 & "1232", currentfyear2 & "0101", currentfyear2 & "0132")
            Case 2
                Call monthreport(currentfyear2 & "0132", currentfyear2 & "0201", currentfyear2 & "0232")
            Case 3
                Call monthreport(currentfyear2 & "0232", currentfyear2 & "0301", currentfyear2 & "0332")
        End Select
        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If MsgBox("Are you sure to upload the data in web based system?", vbYesNo, "Web Based LMIS") = MsgBoxResult.Yes Then
            ' Same previous-month formula as in upload_Load. It is used for the duplicate check
            ' and stored with every inserted row.
            Dim entrymonth As Integer = (DateAndTime.Month(GetNepaliDate()) + 10) Mod 12 + 1
            Dim myConnectionString As String = "Data Source=" & My.Settings.lmisServer & ";Initial Catalog=<database>;User ID=<user>;Password=<password>"
            ' myconnection2 runs the lookups and myConnection carries the insert transaction, both
            ' on the same server.
            Dim myconnection2 As New SqlConnection
            myconnection2.ConnectionString = myConnectionString

            Dim myConnectionString2 As String = "Data Source=" & My.Settings.lmisServer & ";Initial Catalog=<database>;User ID=<user>;Password=<password>"
            Dim myConnection As New SqlConnection
            myConnection.ConnectionString = myConnectionString2

            ' Any existing row for this month, region and the current year of entrydate counts as
            ' already uploaded.
            Dim cmd32 As New SqlCommand("select id from tbl_itemusedetails where entrymonth=@entrymonth and dataplace=@dataplace and year(entrydate)=@entryyear", myconnection2)
            cmd32.Parameters.AddWithValue("@entrymonth", entrymonth)
            cmd32.Parameters.AddWithValue("@dataplace", "" & user_regionName)
            cmd32.Parameters.AddWithValue("@entryyear", DateAndTime.Year(GetNepaliDate()))
            Dim sql1 As String = ""

            Dim myConnection4 As SqlConnection = Nothing
            myconnection2.Open()
            Try
                Dim myReader32 As SqlDataReader = cmd32.ExecuteReader
                If myReader32.HasRows = True Then
                    MsgBox("Data already uploaded", MsgBoxStyle.Information, "Web Based LMIS")
                    myReader32.Close()
                    ' Exit Sub still runs the Finally block, which closes all three connections.
                    Exit Sub
                Else
                    myReader32.Close()
                End If

                myConnection.Open()
                Dim myTrans As SqlTransaction
                myTrans = myConnection.BeginTransaction
                ' Source rows come from the local SQL Express hs database using Windows
                ' authentication.
                Dim myConnectionString4 As String = "Data Source=.\SQLEXPRESS;Initial Catalog=hs;Integrated Security=True"
                myConnection4 = New SqlConnection(myConnectionString4)
                myConnection4.Open()


                Dim mySelectQuery4 As String = "select itemNo,prevBal,recQty,issQty,disQty,groupName from monthReport order by groupId"
                Dim myCommand4 As New SqlCommand(mySelectQuery4, myConnection4)
                Dim myReader4 As SqlDataReader = myCommand4.ExecuteReader()

                If myReader4.HasRows = True Then
                    Try
                        While myReader4.Read()
                            Dim mySelectQuery1 As String = "select codenumber from tbl_itemdetails where codenumber = @codenumber"
                            Dim myCommand1 As New SqlCommand(mySelectQuery1, myconnection2)
                            myCommand1.Parameters.AddWithValue("@codenumber", "" & myReader4.GetValue(0))
                            ' myReader1 must be closed before the next iteration runs another
                            ' command on myconnection2, because a connection allows only one open
                            ' reader unless multiple active result sets is enabled. It is closed
                            ' before the insert, or below when the code is not found.
                            Dim myReader1 As SqlDataReader = myCommand1.ExecuteReader()

                            ' Rows whose itemNo is missing from tbl_itemdetails are skipped
                            ' without any message.
                            If myReader1.HasRows = True Then

                                myReader1.Close()
                                Dim sql As String = "insert into tbl_itemusedetails(codenumber,pastmedicine,currentMedicine,currentUse,notUseable,remarks,userid,entrydate,dataplace,categoryname,entrymonth) values (@codenumber,@pastmedicine,@currentMedicine,@currentUse,@notUseable,'-',@userid,@entrydate,@dataplace,@categoryname,@entrymonth)"

                                Dim command As New SqlCommand(sql, myConnection, myTrans)
                                ' Each value is appended to an empty string, so every parameter is
                                ' sent as text and the server converts it to the column type.
                                ' Remarks is always the literal '-'.
                                command.Parameters.AddWithValue("@codenumber", "" & myReader4.GetValue(0))
                                command.Parameters.AddWithValue("@pastmedicine", "" & myReader4.GetValue(1))
                                command.Parameters.AddWithValue("@currentMedicine", "" & myReader4.GetValue(2))
                                command.Parameters.AddWithValue("@currentUse", "" & myReader4.GetValue(3))
                                command.Parameters.AddWithValue("@notUseable", "" & myReader4.GetValue(4))
                                command.Parameters.AddWithValue("@userid", "" & user_login)
                                command.Parameters.AddWithValue("@entrydate", "" & GetNepaliDate())
                                command.Parameters.AddWithValue("@dataplace", "" & user_regionName)
                                command.Parameters.AddWithValue("@categoryname", "" & myReader4.GetValue(5))
                                command.Parameters.AddWithValue("@entrymonth", "" & entrymonth)
                                command.ExecuteNonQuery()
                            End If
                            If myReader1.IsClosed = False Then
                                myReader1.Close()
                            End If
                        End While
                        ' A single commit after the loop means either every matching row is
                        ' inserted or, on a SqlException, none are.
                        myTrans.Commit()

                        Dim syn As New synchronize
                        ' uploadDetails is called through the class name rather than through syn,
                        ' and only after a successful commit.
                        synchronize.uploadDetails()

                        MessageBox.Show("Your Upload was successful")
                    Catch ex As SqlException
                        myTrans.Rollback()
                        MessageBox.Show(ex.ToString())
                    End Try
                End If

            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            Finally
                ' myConnection4 stays Nothing if the failure or early exit happened before it was
                ' created.
                If myConnection4 IsNot Nothing Then myConnection4.Close()
                myConnection.Close()
                myconnection2.Close()
            End Try

        End If
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
End Namespace
