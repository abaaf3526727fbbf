' Rebuilds the balance and newbalance ledger tables from opening balances and from the receipt,
' issue, disposal and magfaram tables of one fiscal year, and builds a monthReport summary from
' newbalance. bal_del and new_bal_del each empty their target table and refill it with five INSERT
' ... SELECT statements inside one SQL Server transaction, so the table is either fully rebuilt or
' left as it was. new_bal_del keeps only items with lmisitem='true' and writes dates as plain
' digit strings. monthreport relies on that format: it casts those dates to int to total stock
' before and within a date window, so new_bal_del must run first for the report to reflect current
' data. Each method opens its own connection to the local hs database and closes it before
' returning.
Imports System.Data.SqlClient 'uses for connection of SQLServer Database
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Namespace VELLENO
Module balance
    ''' <summary>
    ''' Entries from all five sources land in one table with separate received_qty, issued_qty and
    ''' disposed_qty columns. Each source fills its own quantity and zeroes or omits the others, so
    ''' stock per item is received minus issued minus disposed. A Nothing fiscal year is sent as an
    ''' empty string rather than a null parameter value, which SqlClient would report as a missing
    ''' parameter.
    ''' </summary>
    Public Sub bal_del(ByVal currentfy As String)
        Dim conn As New SqlConnection("Data Source=.\sqlexpress;Initial Catalog=hs;Integrated Security=True")
        Dim deleteD As String
        ' Every row is deleted, not only rows of the chosen year, so after a rebuild the table
        ' holds just the year passed in.
        deleteD = "delete from balance"
        Dim deleteCommand As New SqlCommand(deleteD, conn)

        'commands for inserting in table Balance
        Dim query_str_1 As String
        ' Opening rows take the opening quantity as received_qty, the fixed marker '!opnBal!' in
        ' [Date] instead of a calendar date, and 'openingBalance' in distname. issued_qty and
        ' disposed_qty are not listed, so they get the column defaults. The inner joins drop
        ' opening balances whose item or group row is missing.
        query_str_1 = "insert into dbo.balance(received_qty,itemname,unit,groupid,item_id,fy,[Date],unit_rate,distname,opn_bal_id,gpname) select dbo.openingBalance.openingBal,dbo.groupDetails.itemName,dbo.groupDetails.unit,dbo.groupName.id,dbo.groupDetails.itemid,dbo.openingBalance.fiscalyear,'!opnBal!' as exp1,dbo.openingBalance.rate,'openingBalance' as exp2,dbo.openingBalance.id,dbo.groupName.groupName FROM dbo.groupDetails INNER JOIN dbo.groupName ON dbo.groupDetails.groupId = dbo.groupName.id INNER JOIN dbo.openingBalance ON dbo.groupDetails.id = dbo.openingBalance.itemId where dbo.openingBalance.fiscalyear = @fy"
        Dim query_str_2 As String
        ' INSERT and SELECT columns pair by position. So opn_bal_id receives
        ' itemReceivedDetails.itemName, the value joined to openingBalance.id, and itemname
        ' receives the group item name. [Date] is built as year/month/day with slashes, and the
        ' donor name goes into distname.
        query_str_2 = "INSERT INTO dbo.balance(fy,da_ri_no,received_qty,[Date],[month],[day],item_id,disposed_qty,issued_qty,unit_rate,distname,opn_bal_id,itemname,groupid,gpname) select itemReceived.fiscalyear,itemReceived.daNo,itemReceivedDetails.receivedQty,itemReceived.[year]+'/'+itemReceived.[month]+'/'+itemReceived.[day] as exp1,itemReceived.[month],itemReceived.[day],groupDetails.itemId,0 as exp2,0 as exp3,itemReceivedDetails.unitRate,donors.[name],itemReceivedDetails.itemName,groupDetails.itemName,groupName.id,groupName.groupName FROM dbo.itemReceivedDetails AS itemReceivedDetails INNER JOIN dbo.itemReceived AS itemReceived ON itemReceivedDetails.itemReceivedId = itemReceived.id INNER JOIN dbo.openingBalance AS openingBalance ON itemReceivedDetails.itemName = openingBalance.id INNER JOIN dbo.groupDetails AS groupDetails ON openingBalance.itemId = groupDetails.id INNER JOIN dbo.groupName AS groupName ON groupDetails.groupId = groupName.id INNER JOIN dbo.donors AS donors ON itemReceived.donor = donors.id where itemReceived.fiscalyear = @fy"
        Dim query_str_3 As String
        ' Issue rows put the health facility name in distname and hfNo in da_ri_no. The joins
        ' require the facility to belong to the issue's district and to have the issue's facility
        ' type, so an issue whose facility, district and type disagree is not copied.
        query_str_3 = "insert into dbo.balance(fy,da_ri_no,issued_qty,distname,item_id,disposed_qty,received_qty,[Date],unit_rate,opn_bal_id,itemname,groupid,gpname) select itemIssued.fiscalyear,itemIssued.hfNo,itemIssuedDetails.issueQuantity,healthFacilityDetails.healthFacilityName,groupDetails.itemId,0 as exp1, 0 as exp2,itemIssued.[year]+'/'+itemIssued.[month]+'/'+itemIssued.[day] as exp3,itemIssuedDetails.unitRate,itemIssuedDetails.itemId,groupDetails.itemName,groupName.id,groupName.groupName FROM dbo.itemIssuedDetails AS itemIssuedDetails INNER JOIN dbo.itemIssued AS itemIssued ON itemIssuedDetails.itemIssuedId = itemIssued.id INNER JOIN dbo.openingBalance AS openingBalance ON itemIssuedDetails.itemId = openingBalance.id INNER JOIN dbo.groupDetails AS groupDetails ON openingBalance.itemId = groupDetails.id INNER JOIN dbo.groupName AS groupName ON groupDetails.groupId = groupName.id INNER JOIN dbo.district AS district ON itemIssued.distirct = district.id INNER JOIN dbo.healthFacilityDetails AS healthFacilityDetails ON itemIssued.healthFacilityName = healthFacilityDetails.id AND district.id = healthFacilityDetails.districts INNER JOIN dbo.healthFacilityType AS healthFacilityType ON itemIssued.healthFacilityType = healthFacilityType.id AND healthfacilitydetails.healthFacilityTypes = healthFacilityType.id where itemIssued.fiscalyear = @fy"
        Dim query_str_4 As String
        ' Disposal rows carry the disposed quantity, the disposal number as da_ri_no and the label
        ' 'Disposed' in distname, with zero received and issued.
        query_str_4 = "insert into dbo.balance(fy,disposed_qty,da_ri_no,item_id,issued_qty,received_qty,[Date],unit_rate,distname,opn_bal_id,itemname,groupid,gpname) select itemDisposed.fiscalyear,itemDisposeDetails.disposedQuantity,itemDisposed.disposalNo,groupDetails.itemId,0 as exp3,0 as exp2,itemDisposed.[year]+'/'+itemDisposed.[month]+'/'+itemDisposed.[day] as exp1,itemDisposeDetails.unitRate,'Disposed' as exp2,itemDisposeDetails.itemId,groupDetails.itemName,groupName.id,groupName.groupName FROM dbo.itemDisposeDetails AS itemDisposeDetails INNER JOIN dbo.itemDisposed AS itemDisposed ON itemDisposeDetails.disposedId = itemDisposed.id INNER JOIN dbo.openingBalance AS openingBalance ON itemDisposeDetails.itemId = openingBalance.id INNER JOIN dbo.groupDetails AS groupDetails ON openingBalance.itemId = groupDetails.id INNER JOIN dbo.groupName ON groupDetails.groupId = dbo.groupName.id where itemDisposed.fiscalyear = @fy"
        Dim query_str_5 As String
        ' magfaram rows count as issues: issuequantityissued goes to issued_qty, unit_rate is the
        ' literal ' 0' and distname is 'Mag Faram'. The aliases reuse the disposal names, so
        ' itemDisposed here stands for magfaram and itemDisposeDetails for magfaramdetails.
        query_str_5 = "insert into dbo.balance(fy,disposed_qty,da_ri_no,item_id,issued_qty,received_qty,[Date],unit_rate,distname,opn_bal_id,itemname,groupid,gpname) select itemDisposed.fiscalyear,0 as exp3,itemDisposed.hfno,groupDetails.itemId,itemDisposeDetails.issuequantityissued,0 as exp2,itemDisposed.[year]+'/'+itemDisposed.[month]+'/'+itemDisposed.[day] as exp1,' 0' as unitRate,'Mag Faram' as exp2,itemDisposeDetails.itemId,groupDetails.itemName,groupName.id,groupName.groupName FROM dbo.magfaramdetails AS itemDisposeDetails INNER JOIN dbo.magfaram AS itemDisposed ON itemDisposeDetails.itemissuedid = itemDisposed.id INNER JOIN dbo.openingBalance AS openingBalance ON itemDisposeDetails.itemId = openingBalance.id INNER JOIN dbo.groupDetails AS groupDetails ON openingBalance.itemId = groupDetails.id INNER JOIN dbo.groupName ON groupDetails.groupId = dbo.groupName.id where itemDisposed.fiscalyear = @fy"


        'declaring 5 insert commands
        Dim insertCommand1 As New SqlCommand(query_str_1, conn)
        Dim insertCommand2 As New SqlCommand(query_str_2, conn)
        Dim insertCommand3 As New SqlCommand(query_str_3, conn)
        Dim insertCommand4 As New SqlCommand(query_str_4, conn)
        Dim insertCommand5 As New SqlCommand(query_str_5, conn)
        ' Each command has its own parameter collection, so @fy must be added to all five.
        insertCommand1.Parameters.AddWithValue("@fy", If(currentfy, String.Empty))
        insertCommand2.Parameters.AddWithValue("@fy", If(currentfy, String.Empty))
        insertCommand3.Parameters.AddWithValue("@fy", If(currentfy, String.Empty))
        insertCommand4.Parameters.AddWithValue("@fy", If(currentfy, String.Empty))
        insertCommand5.Parameters.AddWithValue("@fy", If(currentfy, String.Empty))


        Dim trans As SqlTransaction = Nothing
        Try
            conn.Open()
            ' All steps run in one transaction. If a step fails after the delete, the previous
            ' balance rows are restored.
            trans = conn.BeginTransaction()
            ' Every command needs this assignment, because SqlClient refuses to execute a command
            ' on a connection with a pending local transaction unless the command is enlisted in
            ' it.
            deleteCommand.Transaction = trans
            insertCommand1.Transaction = trans
            insertCommand2.Transaction = trans
            insertCommand3.Transaction = trans
            insertCommand4.Transaction = trans
            insertCommand5.Transaction = trans
            ' The delete runs first so that the inserts fill an empty table. The insert order only
            ' changes the order rows are written, not any per-item sum.
            deleteCommand.ExecuteNonQuery()
            insertCommand1.ExecuteNonQuery()
            insertCommand2.ExecuteNonQuery()
            insertCommand3.ExecuteNonQuery()
            insertCommand4.ExecuteNonQuery()
            insertCommand5.ExecuteNonQuery()
            trans.Commit()
        Catch ex As Exception
            ' The error is shown, the rebuild is rolled back and the error is passed on to the
            ' caller.
            MessageBox.Show(ex.ToString)
            ' trans is Nothing if Open or BeginTransaction failed, and its Connection becomes
            ' Nothing once the server has already ended the transaction. Checking both keeps a
            ' second exception from Rollback from hiding the original one.
            If trans IsNot Nothing AndAlso trans.Connection IsNot Nothing Then trans.Rollback()
            ' A bare Throw keeps the original stack trace, so callers must still handle the
            ' failure after the user has seen the message.
            Throw
        Finally
            ' Runs on success and failure, and Close does nothing harmful if Open never succeeded.
            conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Same rebuild as bal_del, but into newbalance. It is limited to items whose
    ''' groupdetails.lmisitem is 'true', also copies lmisSN, refNo and lmisItem, and writes dates as
    ''' digits with no separators so monthreport can cast them to int.
    ''' </summary>
    Public Sub new_bal_del(ByVal currentfy As String)
        Dim conn As New SqlConnection("Data Source=.\sqlexpress;Initial Catalog=hs;Integrated Security=True")
        Dim deleteD As String
        ' currentfy must have at least two characters. Substring runs before the Try, so Nothing
        ' or a shorter value throws straight to the caller without the message box. For example, a
        ' value starting with "81" gives OpnYear "2081".
        Dim OpnYear As String = "20" & currentfy.Substring(0, 2)
        ' The opening date is the year followed by "04" and "00", for example "20810400". If month
        ' and day are stored as two-digit strings, this value is lower than any date from that
        ' year's month 04 day 01 onward.
        Dim OpningDate As String = OpnYear & "0400"
        deleteD = "delete from newbalance"
        Dim deleteCommand As New SqlCommand(deleteD, conn)

        'commands for inserting in table newbalance
        Dim query_str_1 As String
        ' @opnDate takes the place of bal_del's '!opnBal!' marker, giving opening rows a numeric
        ' date that monthreport can compare.
        query_str_1 = "insert into dbo.newbalance" _
                        & "(received_qty,itemname,unit,groupid,item_id,fy,[Date],unit_rate,distname,opn_bal_id,gpname,lmisSN,refNo,lmisItem)" _
                        & " select dbo.openingBalance.openingBal,dbo.groupDetails.itemName,dbo.groupDetails.unit,dbo.groupName.id,dbo.groupDetails.itemid,dbo.openingBalance.fiscalyear,@opnDate as exp1,dbo.openingBalance.rate,'openingBalance' as exp2,dbo.openingBalance.id,dbo.groupName.groupName,dbo.groupDetails.lmisSN,dbo.groupDetails.refNo,dbo.groupDetails.lmisItem" _
                        & " FROM dbo.groupDetails INNER JOIN dbo.groupName ON dbo.groupDetails.groupId = dbo.groupName.id INNER JOIN dbo.openingBalance ON dbo.groupDetails.id = dbo.openingBalance.itemId" _
                        & " where dbo.openingBalance.fiscalyear = @fy AND groupdetails.lmisitem='true'"

        Dim query_str_2 As String
        ' The date is plain string concatenation: year '2081', month '05' and day '12' give
        ' '20810512'. The integer comparison in monthreport follows calendar order only while
        ' every part has a fixed width.
        query_str_2 = "INSERT INTO dbo.newbalance(fy,da_ri_no,received_qty,[Date],[month],[day],item_id,disposed_qty,issued_qty,unit_rate,distname,opn_bal_id,itemname,groupid,gpname,lmisSN,refNo,lmisItem)" _
                        & " select itemReceived.fiscalyear,itemReceived.daNo,itemReceivedDetails.receivedQty,itemReceived.[year]+itemReceived.[month]+itemReceived.[day] as exp1,itemReceived.[month],itemReceived.[day],groupDetails.itemId,0 as exp2,0 as exp3,itemReceivedDetails.unitRate,donors.[name],itemReceivedDetails.itemName,groupDetails.itemName,groupName.id,groupName.groupName,groupDetails.lmisSN,groupDetails.refNo,groupDetails.lmisItem" _
                        & " FROM dbo.itemReceivedDetails AS itemReceivedDetails INNER JOIN dbo.itemReceived AS itemReceived ON itemReceivedDetails.itemReceivedId = itemReceived.id INNER JOIN dbo.openingBalance AS openingBalance ON itemReceivedDetails.itemName = openingBalance.id INNER JOIN dbo.groupDetails AS groupDetails ON openingBalance.itemId = groupDetails.id INNER JOIN dbo.groupName AS groupName ON groupDetails.groupId = groupName.id INNER JOIN dbo.donors AS donors ON itemReceived.donor = donors.id" _
                        & " where itemReceived.fiscalyear = @fy AND groupdetails.lmisitem='true'"
        Dim query_str_3 As String
        ' Apart from the undelimited date and the lmis columns, this matches bal_del's issue
        ' insert, including the joins that check district and facility type.
        query_str_3 = "insert into dbo.newbalance(fy,da_ri_no,issued_qty,distname,item_id,disposed_qty,received_qty,[Date],unit_rate,opn_bal_id,itemname,groupid,gpname,lmisSN,refNo,lmisItem)" _
                        & " select itemIssued.fiscalyear,itemIssued.hfNo,itemIssuedDetails.issueQuantity,healthFacilityDetails.healthFacilityName,groupDetails.itemId,0 as exp1, 0 as exp2,itemIssued.[year]+itemIssued.[month]+itemIssued.[day] as exp3,itemIssuedDetails.unitRate,itemIssuedDetails.itemId,groupDetails.itemName,groupName.id,groupName.groupName,groupDetails.lmisSN,groupDetails.refNo,groupDetails.lmisItem" _
                        & " FROM dbo.itemIssuedDetails AS itemIssuedDetails INNER JOIN dbo.itemIssued AS itemIssued ON itemIssuedDetails.itemIssuedId = itemIssued.id INNER JOIN dbo.openingBalance AS openingBalance ON itemIssuedDetails.itemId = openingBalance.id INNER JOIN dbo.groupDetails AS groupDetails ON openingBalance.itemId = groupDetails.id INNER JOIN dbo.groupName AS groupName ON groupDetails.groupId = groupName.id INNER JOIN dbo.district AS district ON itemIssued.distirct = district.id INNER JOIN dbo.healthFacilityDetails AS healthFacilityDetails ON itemIssued.healthFacilityName = healthFacilityDetails.id AND district.id = healthFacilityDetails.districts INNER JOIN dbo.healthFacilityType AS healthFacilityType ON itemIssued.healthFacilityType = healthFacilityType.id AND healthfacilitydetails.healthFacilityTypes = healthFacilityType.id where itemIssued.fiscalyear = @fy AND groupdetails.lmisitem='true'"
        Dim query_str_4 As String
        ' The distname label here is lowercase 'disposed', unlike 'Disposed' in bal_del's balance
        ' table.
        query_str_4 = "insert into dbo.newbalance(fy,disposed_qty,da_ri_no,item_id,issued_qty,received_qty,[Date],unit_rate,distname,opn_bal_id,itemname,groupid,gpname,lmisSN,refNo,lmisItem)" _
                        & " select itemDisposed.fiscalyear,itemDisposeDetails.disposedQuantity,itemDisposed.disposalNo,groupDetails.itemId,0 as exp3,0 as exp2,itemDisposed.[year]+itemDisposed.[month]+itemDisposed.[day] as exp1,itemDisposeDetails.unitRate,'disposed' as exp2,itemDisposeDetails.itemId,groupDetails.itemName,groupName.id,groupName.groupName,groupDetails.lmisSN,groupDetails.refNo,groupDetails.lmisItem" _
                        & " FROM dbo.itemDisposeDetails AS itemDisposeDetails INNER JOIN dbo.itemDisposed AS itemDisposed ON itemDisposeDetails.disposedId = itemDisposed.id INNER JOIN dbo.openingBalance AS openingBalance ON itemDisposeDetails.itemId = openingBalance.id INNER JOIN dbo.groupDetails AS groupDetails ON openingBalance.itemId = groupDetails.id INNER JOIN dbo.groupName ON groupDetails.groupId = dbo.groupName.id" _
                        & " where itemDisposed.fiscalyear = @fy AND groupdetails.lmisitem='true'"
        Dim query_str_5 As String
        ' This column list leaves out lmisSN, refNo and lmisItem, so magfaram rows get the column
        ' defaults there, even though the WHERE clause still requires lmisitem='true'.
        query_str_5 = "insert into dbo.newbalance(fy,disposed_qty,da_ri_no,item_id,issued_qty,received_qty,[Date],unit_rate,distname,opn_bal_id,itemname,groupid,gpname)" _
                        & " select itemDisposed.fiscalyear,0 as exp3,itemDisposed.hfno,groupDetails.itemId,itemDisposeDetails.issuequantityissued,0 as exp2,itemDisposed.[year]+itemDisposed.[month]+itemDisposed.[day] as exp1,' 0' as unitRate,'Mag Faram' as exp2,itemDisposeDetails.itemId,groupDetails.itemName,groupName.id,groupName.groupName" _
                        & " FROM dbo.magfaramdetails AS itemDisposeDetails INNER JOIN dbo.magfaram AS itemDisposed ON itemDisposeDetails.itemissuedid = itemDisposed.id INNER JOIN dbo.openingBalance AS openingBalance ON itemDisposeDetails.itemId = openingBalance.id INNER JOIN dbo.groupDetails AS groupDetails ON openingBalance.itemId = groupDetails.id INNER JOIN dbo.groupName ON groupDetails.groupId = dbo.groupName.id" _
                        & " where itemDisposed.fiscalyear = @fy AND groupdetails.lmisitem='true'"


        'declaring 5 insert commands
        Dim insertCommand1 As New SqlCommand(query_str_1, conn)
        Dim insertCommand2 As New SqlCommand(query_str_2, conn)
        Dim insertCommand3 As New SqlCommand(query_str_3, conn)
        Dim insertCommand4 As New SqlCommand(query_str_4, conn)
        Dim insertCommand5 As New SqlCommand(query_str_5, conn)
        ' Only the opening-balance command uses @opnDate. currentfy is passed unchanged, since the
        ' Substring call above has already thrown for Nothing.
        insertCommand1.Parameters.AddWithValue("@opnDate", OpningDate)
        insertCommand1.Parameters.AddWithValue("@fy", currentfy)
        insertCommand2.Parameters.AddWithValue("@fy", currentfy)
        insertCommand3.Parameters.AddWithValue("@fy", currentfy)
        insertCommand4.Parameters.AddWithValue("@fy", currentfy)
        insertCommand5.Parameters.AddWithValue("@fy", currentfy)


        Dim trans As SqlTransaction = Nothing
        Try
            conn.Open()
            ' All steps run in one transaction. If a step fails after the delete, the previous
            ' newbalance rows are restored and the error is passed on to the caller.
            trans = conn.BeginTransaction()
            deleteCommand.Transaction = trans
            insertCommand1.Transaction = trans
            insertCommand2.Transaction = trans
            insertCommand3.Transaction = trans
            insertCommand4.Transaction = trans
            insertCommand5.Transaction = trans
            deleteCommand.ExecuteNonQuery()
            insertCommand1.ExecuteNonQuery()
            insertCommand2.ExecuteNonQuery()
            insertCommand3.ExecuteNonQuery()
            insertCommand4.ExecuteNonQuery()
            insertCommand5.ExecuteNonQuery()
            trans.Commit()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            If trans IsNot Nothing AndAlso trans.Connection IsNot Nothing Then trans.Rollback()
            Throw
        Finally
            conn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Replaces monthReport with one row per item. Each row gives the balance up to firstdate, the
    ''' received, issued and disposed quantities between seconddate and thirddate inclusive, and the
    ''' closing stock. Returns True after commit and False when the delete or insert fails.
    ''' </summary>
    Public Function monthreport(ByVal firstdate As String, ByVal seconddate As String, ByVal thirddate As String) As Boolean
        Dim deleteQ, InsertQ As String
        deleteQ = "delete from monthReport"

        ' Subquery a nets each item's movements up to firstdate, and b totals the window. Because
        ' a is left joined to b, items with no window movement get zeros, but an item with no
        ' newBalance row on or before firstdate is not reported. Rows dated in both ranges are
        ' counted twice, so firstdate must fall before seconddate. The inner joins with
        ' groupDetails and groupName drop items missing there.
        InsertQ = "insert into monthReport (groupName,itemNo,lmisSN,groupId,itemName,unit,refNo,prevBal,recQty,issQty,disQty,stock)" _
                        & " select groupname,e.* from" _
                        & " (" _
                        & " select d.*,preMonthStock,recQty,issQty,disQty,Stock from" _
                        & " (" _
                        & " select itemId,lmisSn,groupid,itemname,unit,refno from groupDetails) as d," _
                        & " (" _
                        & " select a.item_id as itemID, a.preMonthStock,isnull(b.recQty,0) as recQty,isnull(b.issQty,0) as issQty,isnull(b.disQty,0) as disQty,(isnull(b.thisMonthStock,0)+isnull(a.premonthStock,0)) as Stock from" _
                        & " ( select item_id,isnull(sum(received_qty),0)-isnull(sum(issued_qty),0)-isnull(sum(disposed_qty),0) as preMonthStock from newBalance where cast(date as int) <= cast(@firstdate as int) group by item_id) as a" _
                        & " left join" _
                        & " ( select item_id,isnull(sum(received_qty),0) as recQty,isnull(sum(issued_qty),0) as issQty,isnull(sum(disposed_qty),0) as disQty, isnull(sum (received_qty),0)-isnull(sum(issued_qty),0)-isnull(sum(disposed_qty),0) as thisMonthStock from newBalance where cast(date as int) >= cast(@seconddate as int) and cast(date as int)<= cast(@thirddate as int) group by item_id) as b" _
                        & " on  a.item_id=b.item_id) as c" _
                        & " where c.itemID=d.itemID) as e,groupName" _
                        & " where e.groupid = groupname.id"
        ' Open and BeginTransaction sit outside the Try, so a connection failure throws to the
        ' caller instead of returning False.
        Dim conn As New SqlConnection("Data Source=.\sqlexpress;Initial Catalog=hs;Integrated Security=True")
        conn.Open()
        Dim trans As SqlTransaction
        trans = conn.BeginTransaction()
        ' Both commands are created on the same transaction, so the delete and the insert commit
        ' or roll back together.
        Dim deleteCommand As New SqlCommand(deleteQ, conn, trans)
        Dim insertCommand As New SqlCommand(InsertQ, conn, trans)
        insertCommand.Prepare()
        ' The parameters are typed Int but assigned strings below. SqlClient converts them at
        ' execution, so a non-numeric date raises inside the Try and the method returns False, as
        ' does any newBalance date that cannot be cast to int.
        insertCommand.Parameters.Add("@firstdate", SqlDbType.Int)
        insertCommand.Parameters.Add("@seconddate", SqlDbType.Int)
        insertCommand.Parameters.Add("@thirddate", SqlDbType.Int)
        Try
            deleteCommand.ExecuteNonQuery()
            ' Example: received 100 and issued 30 up to firstdate give prevBal 70. Received 20,
            ' issued 10 and disposed 5 in the window give recQty 20, issQty 10, disQty 5 and stock
            ' 70 + 5 = 75.
            insertCommand.Parameters("@firstdate").Value = firstdate
            insertCommand.Parameters("@seconddate").Value = seconddate
            insertCommand.Parameters("@thirddate").Value = thirddate
            insertCommand.ExecuteNonQuery()
            trans.Commit()
            ' The Finally block still runs after this Return, so the connection is closed once the
            ' commit is done.
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            ' Rollback puts back the monthReport rows removed by the delete, so a failed run
            ' leaves the previous report in place.
            trans.Rollback()
            Return False

        Finally
            conn.Close()


        End Try
    End Function


End Module
End Namespace
