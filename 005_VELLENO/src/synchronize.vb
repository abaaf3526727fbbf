' Copies one district's stock records from the local SQL Express database to a remote server.
' uploadDetails gets the district id from the first row returned by currentDistrictBLL.findall. It
' then opens a local connection and a remote connection and walks a fixed list of local tables.
' For each table that has rows, it deletes the remote rows tagged with that district and reinserts
' every local row, stamping the district id onto each one. NewCommand builds every statement with
' positional @p parameters, and AsText turns nulls into empty strings for text columns. A single
' isSuccess flag, cleared by any caught exception, decides at the end whether the one remote
' transaction is committed or rolled back.
Imports System.Data.SqlClient

Namespace VELLENO
''' <summary>
''' Holds the upload routine, its two shared helpers and an empty Load handler; no field keeps state
''' between calls, so every run of uploadDetails starts fresh.
''' </summary>
Public Class synchronize
    ''' <summary>
    ''' Uploads every table in one remote transaction and commits only if no step failed. Every
    ''' remote statement must be built with insertTrans. Once BeginTransaction has run on
    ''' NewConnection, SqlClient rejects any command on that connection that has no transaction
    ''' attached. A failure does not stop the run. Later tables are still processed, and their work
    ''' is then discarded by the rollback at the end.
    ''' </summary>
    Sub uploadDetails()
        Dim f As New currentDistrictBLL()
        Dim districttable As New hsDataSet.currentDistrictDataTable()
        Dim districtrow As hsDataSet.currentDistrictRow = districttable.NewcurrentDistrictRow()
        ' Starts True and is only ever set to False, inside a Catch. A single failure in any table
        ' therefore rolls back every table, including the ones that succeeded.
        Dim isSuccess As Boolean = True

        districttable = f.findall()
        ' Only the first row of findall counts, and its id column is converted to text. If findall
        ' returns no rows, indexing Rows(0) throws here, before either connection is opened.
        Dim districtid As String = districttable.Rows(0)("id")

        ' The server name is read from My.Settings.lmisServer. Open is not inside a Try, so an
        ' unreachable server throws out of uploadDetails before any transaction exists.
        Dim NewConnection As New SqlConnection("Data Source=" & My.Settings.lmisServer & ";Initial Catalog=ns3cpaccess1_june132011LMIS;User ID=<db-user>;Password=<db-password>")
        NewConnection.Open()

        Dim localserver As String = _
          "Data Source=.\SQLEXPRESS;Initial Catalog=hs;Integrated Security=True"
        Dim lConnection As New SqlConnection(localserver)
        ' This connection only reads, and it has one reader open at a time. Its connection string
        ' does not enable multiple active result sets, so each reader below must be closed before
        ' the next ExecuteReader on lConnection.
        lConnection.Open()

        'local Open balance
        Dim openingbalcommand As String = "select * from openingbalance"

        Dim insertTrans As SqlTransaction
        ' Begun before any remote command is built, so every NewCommand call against NewConnection
        ' can attach insertTrans. The transaction stays open until the commit or rollback at the
        ' end of the method.
        insertTrans = NewConnection.BeginTransaction

        Dim currentCommandu As New SqlCommand(openingbalcommand, lConnection)
        ' Reads the whole local table with no district filter; every local row is treated as
        ' belonging to the current district.
        Dim resultreaderu As SqlDataReader = currentCommandu.ExecuteReader()

        'want to delete first then insert it to the database
        If resultreaderu.HasRows Then
            Try



                Dim dlcommand As String = "delete from openingbalance where district_id =@p0"
                ' Removes only this district's remote rows, so the inserts that follow replace the
                ' district's data without touching rows of other districts.
                Dim dlcommandse As SqlCommand = NewCommand(dlcommand, NewConnection, insertTrans, districtid)
                dlcommandse.ExecuteNonQuery()


            Catch ex As Exception
                ' A failed delete is reported, but the inserts below still run. Because the flag
                ' is now False, their work ends up rolled back along with everything else.
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
            Try

                ' The first row that throws leaves the While loop, so the remaining rows of this
                ' table are skipped. There is one message box per table, not one per row.
                While resultreaderu.Read
                    ' Because select * is read by ordinal, the local column order must match this
                    ' insert list. Reader column 0 feeds id, column 1 feeds fiscalYear, and so on
                    ' up to column 8 for itemname, with @p9 carrying districtid.
                    Dim insertcommanda As String = "insert into openingbalance(id,fiscalYear,itemId,openingBal,rate,stockBookNo,code,unit,itemname,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9)"

                    ' Values wrapped in AsText send an empty string when the local value is null.
                    ' Values passed raw reach the server as NULL, because NewCommand and
                    ' AddWithValue pass DBNull through.
                    Dim writecommandu As SqlCommand = NewCommand(insertcommanda, NewConnection, insertTrans, resultreaderu.GetValue(0), AsText(resultreaderu.GetValue(1)), resultreaderu.GetValue(2), resultreaderu.GetValue(3), resultreaderu.GetValue(4), AsText(resultreaderu.GetValue(5)), AsText(resultreaderu.GetValue(6)), AsText(resultreaderu.GetValue(7)), AsText(resultreaderu.GetValue(8)), districtid)
                    writecommandu.ExecuteNonQuery()
                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString)
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
        End If
        ' Closed whether or not rows were uploaded, which frees lConnection for the next
        ' ExecuteReader.
        resultreaderu.Close()


        Dim itemrecievedquery As String = "select * from itemReceived"
        Dim itceivedcmd As New SqlCommand(itemrecievedquery, lConnection)
        Dim itemrcivedReader As SqlDataReader = itceivedcmd.ExecuteReader()


        If itemrcivedReader.HasRows Then
            Try


                Dim deleteItmcvd As String = "delete from itemReceived where district_id =@p0"
                Dim dltItmrcvd As SqlCommand = NewCommand(deleteItmcvd, NewConnection, insertTrans, districtid)
                dltItmrcvd.ExecuteNonQuery()

            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
            Try

                While itemrcivedReader.Read
                    Dim itemRescvdtrans As String = "insert into itemReceived(id,daNo,year,month,day,donor,purchaseNo,fiscalyear,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8)"
                    ' Column 5 (donor) and column 0 (id) go through unchanged, so a null donor
                    ' stays NULL; the other text columns become empty strings when null.
                    ' districtid fills @p8.
                    Dim itmrcvdCommandexec As SqlCommand = NewCommand(itemRescvdtrans, NewConnection, insertTrans, itemrcivedReader.GetValue(0), AsText(itemrcivedReader.GetValue(1)), AsText(itemrcivedReader.GetValue(2)), AsText(itemrcivedReader.GetValue(3)), AsText(itemrcivedReader.GetValue(4)), itemrcivedReader.GetValue(5), AsText(itemrcivedReader.GetValue(6)), AsText(itemrcivedReader.GetValue(7)), districtid)
                    itmrcvdCommandexec.ExecuteNonQuery()

                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If
        itemrcivedReader.Close()

        Dim itemRcvdetallscommand As String = "select * from itemReceivedDetails"
        Dim recvdetailscmd As New SqlCommand(itemRcvdetallscommand, lConnection)
        ' Opening this reader depends on the itemReceived reader having been closed just above;
        ' otherwise SqlClient rejects a second open reader on lConnection.
        Dim itemRcvddetailsReader As SqlDataReader = recvdetailscmd.ExecuteReader()

        If itemRcvddetailsReader.HasRows Then
            Try


                Dim deleteItmrcvddtls As String = "delete from itemReceivedDetails where district_id =@p0"
                Dim dltItmrcvdDtls As SqlCommand = NewCommand(deleteItmrcvddtls, NewConnection, insertTrans, districtid)
                dltItmrcvdDtls.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
            Try

                While itemRcvddetailsReader.Read
                    Dim Rescvddtrans As String = "insert into itemReceivedDetails(id,itemReceivedId,itemName,stockBkPageNo,stockRefNo,specification,unit,receivedQty,unitRate,vat,unitCost,otherExp,total,remark,batchNo,expireDate,items,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17)"
                    ' Seventeen reader columns, 0 through 16, map in order to @p0 through @p16,
                    ' and districtid becomes @p17. The quantity, rate, vat, cost, expense and
                    ' total columns (7 through 12) are passed raw, so their types come from the
                    ' local values.
                    Dim itmrcvddtlsexecute As SqlCommand = NewCommand(Rescvddtrans, NewConnection, insertTrans, itemRcvddetailsReader.GetValue(0), itemRcvddetailsReader.GetValue(1), itemRcvddetailsReader.GetValue(2), AsText(itemRcvddetailsReader.GetValue(3)), AsText(itemRcvddetailsReader.GetValue(4)), AsText(itemRcvddetailsReader.GetValue(5)), AsText(itemRcvddetailsReader.GetValue(6)), itemRcvddetailsReader.GetValue(7), itemRcvddetailsReader.GetValue(8), itemRcvddetailsReader.GetValue(9), itemRcvddetailsReader.GetValue(10), itemRcvddetailsReader.GetValue(11), itemRcvddetailsReader.GetValue(12), AsText(itemRcvddetailsReader.GetValue(13)), AsText(itemRcvddetailsReader.GetValue(14)), AsText(itemRcvddetailsReader.GetValue(15)), AsText(itemRcvddetailsReader.GetValue(16)), districtid)
                    itmrcvddtlsexecute.ExecuteNonQuery()

                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        itemRcvddetailsReader.Close()


        'issued
        Dim itemIssuedquery As String = "select * from itemIssued"
        Dim itIssuedcmd As New SqlCommand(itemIssuedquery, lConnection)
        Dim itemissuedReader As SqlDataReader = itIssuedcmd.ExecuteReader()


        If itemissuedReader.HasRows Then
            Try


                Dim deleteItmissued As String = "delete from itemIssued where district_id =@p0"
                Dim dltItmissued As SqlCommand = NewCommand(deleteItmissued, NewConnection, insertTrans, districtid)
                dltItmissued.ExecuteNonQuery()

            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
            Try

                While itemissuedReader.Read
                    Dim itemissuedtrans As String = "insert into itemIssued(id,hfNo,year,month,day,donor,purchaseNo,distirct,healthFacilityType,healthFacilityName,fiscalyear,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11)"
                    ' Local columns 7 to 9 (district, facility type and facility name) are passed
                    ' raw. Eleven reader columns fill @p0 to @p10, and districtid fills @p11.
                    Dim issuedCommandexec As SqlCommand = NewCommand(itemissuedtrans, NewConnection, insertTrans, itemissuedReader.GetValue(0), AsText(itemissuedReader.GetValue(1)), AsText(itemissuedReader.GetValue(2)), AsText(itemissuedReader.GetValue(3)), AsText(itemissuedReader.GetValue(4)), AsText(itemissuedReader.GetValue(5)), AsText(itemissuedReader.GetValue(6)), itemissuedReader.GetValue(7), itemissuedReader.GetValue(8), itemissuedReader.GetValue(9), AsText(itemissuedReader.GetValue(10)), districtid)
                    issuedCommandexec.ExecuteNonQuery()

                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
        End If

        itemissuedReader.Close()

        Dim itemIsuedetallscommand As String = "select * from itemIssuedDetails"
        Dim Isuedetailscmd As New SqlCommand(itemIsuedetallscommand, lConnection)
        Dim itemIssueddetailsReader As SqlDataReader = Isuedetailscmd.ExecuteReader()

        If itemIssueddetailsReader.HasRows Then
            Try


                Dim deleteItmsuedDtls As String = "delete from itemIssuedDetails where district_id =@p0"
                Dim dltItmIssuedDtls As SqlCommand = NewCommand(deleteItmsuedDtls, NewConnection, insertTrans, districtid)
                dltItmIssuedDtls.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
            Try

                While itemIssueddetailsReader.Read
                    Dim Isueddtrans As String = "insert into itemIssuedDetails(id,itemIssuedId,itemId,stockBookNo,stockRefNo,specification,issueQuantity,unit,unitRate,receivedDate,remark,itemname,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12)"
                    ' Column 6 (issueQuantity) and column 8 (unitRate) keep their local types. The
                    ' remaining text columns, receivedDate among them, are sent as strings, with
                    ' an empty string when the value is null.
                    Dim itmIssuedtlsexecute As SqlCommand = NewCommand(Isueddtrans, NewConnection, insertTrans, itemIssueddetailsReader.GetValue(0), itemIssueddetailsReader.GetValue(1), itemIssueddetailsReader.GetValue(2), AsText(itemIssueddetailsReader.GetValue(3)), AsText(itemIssueddetailsReader.GetValue(4)), AsText(itemIssueddetailsReader.GetValue(5)), itemIssueddetailsReader.GetValue(6), AsText(itemIssueddetailsReader.GetValue(7)), itemIssueddetailsReader.GetValue(8), AsText(itemIssueddetailsReader.GetValue(9)), AsText(itemIssueddetailsReader.GetValue(10)), AsText(itemIssueddetailsReader.GetValue(11)), districtid)
                    itmIssuedtlsexecute.ExecuteNonQuery()

                End While
            Catch sqlexpe As SqlException
                isSuccess = False
                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        itemIssueddetailsReader.Close()


        Dim itemIssuedpostquery As String = "select * from itemIssuedPositionDetails"
        Dim cmdpos As New SqlCommand(itemIssuedpostquery, lConnection)
        Dim posreader As SqlDataReader = cmdpos.ExecuteReader()

        If posreader.HasRows Then
            Try


                ' Like every other delete here, it targets district_id. The rows it removes are
                ' therefore the ones earlier uploads stamped with this district, whatever their
                ' itemIssuedId.
                Dim deleteItmposed As String = "delete from itemIssuedPositionDetails where district_id =@p0"
                Dim dltItmposed As SqlCommand = NewCommand(deleteItmposed, NewConnection, insertTrans, districtid)
                dltItmposed.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
            Try

                While posreader.Read
                    Dim itposT As String = "insert into itemIssuedPositionDetails(id,itemIssuedId,receiverName,receiverPost,district_id)" + " values (@p0,@p1,@p2,@p3,@p4)"
                    ' Five parameters: id and itemIssuedId raw, the two receiver text columns
                    ' through AsText, and districtid last as @p4.
                    Dim itemComposedt As SqlCommand = NewCommand(itposT, NewConnection, insertTrans, posreader.GetValue(0), posreader.GetValue(1), AsText(posreader.GetValue(2)), AsText(posreader.GetValue(3)), districtid)
                    itemComposedt.ExecuteNonQuery()


                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        posreader.Close()

        'item purchased query
        Dim itempusQuery As String = "select * from itemPurchase"
        Dim purchasedcmd As New SqlCommand(itempusQuery, lConnection)
        Dim purchaseDreader As SqlDataReader = purchasedcmd.ExecuteReader()

        If purchaseDreader.HasRows Then
            Try

                Dim deleteiempur As String = "delete from itemPurchase where district_id =@p0"
                Dim purchasedele As SqlCommand = NewCommand(deleteiempur, NewConnection, insertTrans, districtid)
                purchasedele.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
            Try

                While purchaseDreader.Read
                    Dim ipTrans As String = "insert into itemPurchase(id,doNo,year,month,day,donor,purchaseNo,fiscalyear,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8)"
                    ' Same column layout as the itemReceived upload except that the second column
                    ' is doNo; column 5 (donor) again keeps NULL when the local value is null.
                    Dim ipTransExecute As SqlCommand = NewCommand(ipTrans, NewConnection, insertTrans, purchaseDreader.GetValue(0), AsText(purchaseDreader.GetValue(1)), AsText(purchaseDreader.GetValue(2)), AsText(purchaseDreader.GetValue(3)), AsText(purchaseDreader.GetValue(4)), purchaseDreader.GetValue(5), AsText(purchaseDreader.GetValue(6)), AsText(purchaseDreader.GetValue(7)), districtid)
                    ipTransExecute.ExecuteNonQuery()

                End While
            Catch sqlexpe As SqlException
                isSuccess = False
                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If
        purchaseDreader.Close()

        Dim itemPurchaseDetailsQuery As String = "select * from itemPurchaseDetails"
        Dim purchaseDtlscmd As New SqlCommand(itemPurchaseDetailsQuery, lConnection)
        Dim purchasedtlsreader As SqlDataReader = purchaseDtlscmd.ExecuteReader()

        If purchasedtlsreader.HasRows Then
            Try


                Dim deleteItmpurdtls As String = "delete from itemPurchaseDetails where district_id =@p0"
                Dim dltItmpurDtls As SqlCommand = NewCommand(deleteItmpurdtls, NewConnection, insertTrans, districtid)
                dltItmpurDtls.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
            Try

                While purchasedtlsreader.Read
                    Dim purdtrans As String = "insert into itemPurchaseDetails(id,itemPurchaseId,itemName,bugetNo,specification,purchaseQty,unit,unitRate,total,remark,items,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11)"
                    ' Eleven reader columns map in order to @p0 through @p10, and districtid
                    ' becomes @p11. purchaseQty, unitRate and total (columns 5, 7 and 8) are
                    ' passed raw.
                    Dim purexedt As SqlCommand = NewCommand(purdtrans, NewConnection, insertTrans, purchasedtlsreader.GetValue(0), purchasedtlsreader.GetValue(1), purchasedtlsreader.GetValue(2), AsText(purchasedtlsreader.GetValue(3)), AsText(purchasedtlsreader.GetValue(4)), purchasedtlsreader.GetValue(5), AsText(purchasedtlsreader.GetValue(6)), purchasedtlsreader.GetValue(7), purchasedtlsreader.GetValue(8), AsText(purchasedtlsreader.GetValue(9)), AsText(purchasedtlsreader.GetValue(10)), districtid)
                    purexedt.ExecuteNonQuery()


                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        purchasedtlsreader.Close()



        'mag faram
        Dim magfaramqueery As String = "select * from magfaram"
        Dim MFcmd As New SqlCommand(magfaramqueery, lConnection)
        Dim MFreader As SqlDataReader = MFcmd.ExecuteReader()


        If MFreader.HasRows Then
            Try


                Dim deleteMF As String = "delete from magfaram where district_id =@p0"
                Dim dltMF As SqlCommand = NewCommand(deleteMF, NewConnection, insertTrans, districtid)
                dltMF.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
            Try

                While MFreader.Read
                    Dim MFtrans As String = "insert into magfaram(id,hfNo,year,month,day,donor,purchaseNo,district,healthFacilityType,healthFacilityName,fiscalyear,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11)"
                    ' Built exactly like the itemIssued insert: columns 7 to 9 go raw, and column
                    ' 10 (fiscalyear) is sent as text.
                    Dim MFreaderCommandexec As SqlCommand = NewCommand(MFtrans, NewConnection, insertTrans, MFreader.GetValue(0), AsText(MFreader.GetValue(1)), AsText(MFreader.GetValue(2)), AsText(MFreader.GetValue(3)), AsText(MFreader.GetValue(4)), AsText(MFreader.GetValue(5)), AsText(MFreader.GetValue(6)), MFreader.GetValue(7), MFreader.GetValue(8), MFreader.GetValue(9), AsText(MFreader.GetValue(10)), districtid)
                    MFreaderCommandexec.ExecuteNonQuery()

                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        MFreader.Close()

        Dim magfaramDetailsQuery As String = "select * from magfaramdetails"
        Dim MFDTLCMND As New SqlCommand(magfaramDetailsQuery, lConnection)
        Dim MFDTReader As SqlDataReader = MFDTLCMND.ExecuteReader()

        If MFDTReader.HasRows Then
            Try


                Dim deleteMDDTL As String = "delete from magfaramdetails where district_id =@p0"
                Dim dltMDDTL As SqlCommand = NewCommand(deleteMDDTL, NewConnection, insertTrans, districtid)
                dltMDDTL.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
            Try

                While MFDTReader.Read
                    Dim Mfdtdtrans As String = "insert into magfaramdetails(id,itemIssuedId,itemId,stockBookNo,issueQuantity,unit,issueQuantityIssued,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7)"
                    ' Reader columns 4 and 5 are never read. Columns 6, 7 and 8 feed
                    ' issueQuantity, unit and issueQuantityIssued, so this mapping breaks if the
                    ' local column layout changes.
                    Dim MFDtailsReaderexec As SqlCommand = NewCommand(Mfdtdtrans, NewConnection, insertTrans, MFDTReader.GetValue(0), MFDTReader.GetValue(1), MFDTReader.GetValue(2), AsText(MFDTReader.GetValue(3)), MFDTReader.GetValue(6), AsText(MFDTReader.GetValue(7)), MFDTReader.GetValue(8), districtid)
                    MFDtailsReaderexec.ExecuteNonQuery()

                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
        End If

        MFDTReader.Close()


        Dim itemDisposedquery As String = "select * from itemDisposed"
        Dim idcmd As New SqlCommand(itemDisposedquery, lConnection)
        Dim idreader As SqlDataReader = idcmd.ExecuteReader()

        If idreader.HasRows Then
            Try


                Dim deleteID As String = "delete from itemDisposed where district_id =@p0"
                Dim dltID As SqlCommand = NewCommand(deleteID, NewConnection, insertTrans, districtid)
                dltID.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try
            Try

                While idreader.Read
                    Dim idtransc As String = "insert into itemDisposed(id,disposalNo,year,month,day,fiscalyear,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6)"
                    ' Every column after id goes through AsText, so a null year, month, day or
                    ' fiscalyear arrives as an empty string.
                    Dim idexecute As SqlCommand = NewCommand(idtransc, NewConnection, insertTrans, idreader.GetValue(0), AsText(idreader.GetValue(1)), AsText(idreader.GetValue(2)), AsText(idreader.GetValue(3)), AsText(idreader.GetValue(4)), AsText(idreader.GetValue(5)), districtid)
                    idexecute.ExecuteNonQuery()


                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        idreader.Close()

        Dim itemDisposedDetailsquery As String = "select * from itemDisposeDetails"
        Dim iddCommand As New SqlCommand(itemDisposedDetailsquery, lConnection)
        Dim idReaderdetails As SqlDataReader = iddCommand.ExecuteReader()

        If idReaderdetails.HasRows Then

            Try
                Dim deleteIDetails As String = "delete from itemDisposeDetails where district_id =@p0"
                Dim dltIDedtails As SqlCommand = NewCommand(deleteIDetails, NewConnection, insertTrans, districtid)
                dltIDedtails.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString)
            End Try

            Try


                While idReaderdetails.Read
                    Dim idtransdetails As String = "insert into itemDisposeDetails(id,disposedId,itemId,disposedQuantity,unitRate,manufactureCountry,ExpireDate,BatchNo,remarks,itemName,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10)"
                    ' Columns 5 through 9 replace a local null with "-" before AsText, so a
                    ' missing batch number is stored as "-" rather than an empty string. Columns 1
                    ' through 4 are passed raw.
                    Dim idexecutedetails As SqlCommand = NewCommand(idtransdetails, NewConnection, insertTrans, idReaderdetails.GetValue(0), idReaderdetails.GetValue(1), idReaderdetails.GetValue(2), idReaderdetails.GetValue(3), idReaderdetails.GetValue(4), AsText(IIf(IsDBNull(idReaderdetails.GetValue(5)), "-", idReaderdetails.GetValue(5))), AsText(IIf(IsDBNull(idReaderdetails.GetValue(6)), "-", idReaderdetails.GetValue(6))), AsText(IIf(IsDBNull(idReaderdetails.GetValue(7)), "-", idReaderdetails.GetValue(7))), AsText(IIf(IsDBNull(idReaderdetails.GetValue(8)), "-", idReaderdetails.GetValue(8))), AsText(IIf(IsDBNull(idReaderdetails.GetValue(9)), "-", idReaderdetails.GetValue(9))), districtid)
                    idexecutedetails.ExecuteNonQuery()

                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If
        idReaderdetails.Close()


        Dim userReadquery As String = "select * from healthFacilityDetails where districts=@p0"
        ' Unlike the other tables, this local read is filtered by the district, and the filter
        ' uses the districts column. The transaction argument is Nothing because lConnection has
        ' no transaction.
        Dim cuser As SqlCommand = NewCommand(userReadquery, lConnection, Nothing, districtid)
        Dim ruser As SqlDataReader = cuser.ExecuteReader()

        If ruser.HasRows Then
            Try
                Dim deletehf As String = "delete from healthFacilityDetails where districts =@p0"
                ' Deletes by the districts column, since this table is not keyed by district_id.
                Dim dltHF As SqlCommand = NewCommand(deletehf, NewConnection, insertTrans, districtid)
                dltHF.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try

            Try


                While ruser.Read
                    Dim checkUser As String = "insert into healthFacilityDetails(id,districts,healthfacilityTypes,healthfacilityname)" + " values (@p0,@p1,@p2,@p3)"

                    ' No districtid parameter is added here. The districts value comes from local
                    ' column 1, which the local filter above already limited to this district.
                    Dim exeuser As SqlCommand = NewCommand(checkUser, NewConnection, insertTrans, ruser.GetValue(0), ruser.GetValue(1), ruser.GetValue(2), AsText(ruser.GetValue(3)))
                    exeuser.ExecuteNonQuery()
                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        ruser.Close()

        'donors
        Dim donorQuery As String = "select * from donors"
        Dim donorCommand As New SqlCommand(donorQuery, lConnection)
        Dim donorreader As SqlDataReader = donorCommand.ExecuteReader()

        If donorreader.HasRows Then
            Try
                Dim deletedonors As String = "delete from donors where district_id=@p0"
                Dim dltdonors As SqlCommand = NewCommand(deletedonors, NewConnection, insertTrans, districtid)
                dltdonors.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try

            Try

                While donorreader.Read
                    Dim donorTranQry As String = "insert into donors(id,name,pan,district_id)" + " values (@p0,@p1,@p2,@p3)"

                    ' A null pan becomes "-", while a null name becomes an empty string through
                    ' AsText.
                    Dim exeDonor As SqlCommand = NewCommand(donorTranQry, NewConnection, insertTrans, donorreader.GetValue(0), AsText(donorreader.GetValue(1)), AsText(IIf(IsDBNull(donorreader.GetValue(2)), "-", donorreader.GetValue(2))), districtid)
                    exeDonor.ExecuteNonQuery()
                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        donorreader.Close()


        'groupdetails
        Dim groupdetails As String = "select * from groupdetails"
        Dim gdetailsCMd As New SqlCommand(groupdetails, lConnection)
        Dim gdetailsReader As SqlDataReader = gdetailsCMd.ExecuteReader()

        If gdetailsReader.HasRows Then
            Try
                Dim deletegds As String = "delete from groupdetails where district_id=@p0"
                Dim dgds As SqlCommand = NewCommand(deletegds, NewConnection, insertTrans, districtid)
                dgds.ExecuteNonQuery()


            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try

            Try

                While gdetailsReader.Read
                    Dim gdQery As String = "insert into groupdetails(id,itemid,lmissn,groupid,itemname,unit,refno,lmisitem,itemedit,district_id)" + " values (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9)"

                    ' Columns 7 and 8 are converted to Boolean and sent as 1 or 0. A null in
                    ' either column cannot be converted, so the exception ends the groupdetails
                    ' loop and clears isSuccess.
                    Dim egds As SqlCommand = NewCommand(gdQery, NewConnection, insertTrans, gdetailsReader.GetValue(0), AsText(gdetailsReader.GetValue(1)), AsText(gdetailsReader.GetValue(2)), gdetailsReader.GetValue(3), AsText(gdetailsReader.GetValue(4)), AsText(gdetailsReader.GetValue(5)), gdetailsReader.GetValue(6), IIf(gdetailsReader.GetValue(7), 1, 0), IIf(gdetailsReader.GetValue(8), 1, 0), districtid)
                    egds.ExecuteNonQuery()
                End While
            Catch sqlexpe As SqlException
                isSuccess = False

                MessageBox.Show(sqlexpe.Message.ToString())
            Catch ex As Exception
                isSuccess = False
                MessageBox.Show(ex.Message.ToString())
            End Try
        End If

        gdetailsReader.Close()


        Try
            Dim updateDistrdate As String = "update districtupdate set updateddate=@p0 where id=@p1"
            ' Month(...) - 1 is passed with the year of webbased.GetNepaliDate() to
            ' webbased.getMonthName, and the resulting text is stored for the district row. For
            ' example, month 5 passes 4. If no row has this id, the update changes nothing and
            ' raises no error.
            Dim updatedistrictdate As SqlCommand = NewCommand(updateDistrdate, NewConnection, insertTrans, AsText(webbased.getMonthName(Month(webbased.GetNepaliDate()) - 1, Year(webbased.GetNepaliDate()))), districtid)
            updatedistrictdate.ExecuteNonQuery()
        Catch ex As Exception
            isSuccess = False
            MessageBox.Show(ex.Message.ToString())
        End Try

        ' All local reads are finished by this point, so the local connection is no longer needed
        ' before the remote transaction is resolved.
        lConnection.Close()

        ' Commit makes every table's delete and inserts visible at once. Rollback discards all of
        ' them, so the remote data never reflects a partial upload.
        If isSuccess = True Then
            insertTrans.Commit()
        Else
            insertTrans.Rollback()
        End If
        ' Closing the remote connection here ends its transaction, which has already been
        ' committed or rolled back.
        NewConnection.Close()

    End Sub


    ''' <summary>
    ''' Shared helper that all statements go through. Its transaction argument must match the
    ''' connection: insertTrans for NewConnection, and Nothing for lConnection.
    ''' </summary>
    Private Shared Function NewCommand(ByVal sql As String, ByVal connection As SqlConnection, ByVal transaction As SqlTransaction, ByVal ParamArray values() As Object) As SqlCommand
        Dim cmd As New SqlCommand(sql, connection, transaction)
        For i As Integer = 0 To values.Length - 1
            ' Parameters are named by position. For example, three values produce @p0, @p1 and
            ' @p2, in that order, so each SQL string must use exactly these names. A Nothing value
            ' is sent as DBNull.Value, which the server stores as NULL.
            cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
        Next
        Return cmd
    End Function

    Private Shared Function AsText(ByVal value As Object) As String
        ' Both Nothing and DBNull yield an empty string; any other value goes through CStr. For
        ' example, DBNull gives "" and the integer 42 gives "42".
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CStr(value)
    End Function

    ''' <summary>
    ''' Bound to the Load event with an empty body. Loading triggers no upload; uploadDetails runs
    ''' only when it is called directly.
    ''' </summary>
    Private Sub synchronize_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
