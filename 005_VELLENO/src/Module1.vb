Imports System.Data.SqlClient

Namespace VELLENO
''' <summary>
''' Values that one form sets and the next form reads, and the closing of a fiscal year.
''' </summary>
Module Module1

    'receipt, purchase order and expiry headers (Form4, purchase, ItemExpire) for their details forms
    Public form4_id As String
    Public form4_day As String
    Public form4_month As String
    Public form4_year As String
    Public form4_dano As String
    Public form4_dohs As String
    Public form4_purchaseno As String

    'issue and Mag Faram headers (Form5, magfaram) for their details forms
    Public forms5_id As String
    Public forms5_day As String
    Public forms5_district As String
    Public forms5_hfname As String
    Public forms5_hfno As String
    Public forms5_hftype As String
    Public forms5_selectedmonthstr As String
    Public forms5_selectedyearstr As String

    'document number printed by the report forms
    Public form5_dano As String

    'disposal header (commoditydisposed) for disposeddetails
    Public form6_id As String
    Public form6_day As String
    Public form6_month As String
    Public form6_year As String
    Public form6_dano As String
    Public form6_disposeno As String

    'report parameters
    Public myfiscalyear As String
    Public fisy As String
    Public quarterno As String
    Public rep11fyear As String
    Public rep11fmonth As String
    Public rep11syear As String
    Public rep11smonth As String
    Public rep11programs As String
    Public rep12fyear As String
    Public rep12fmonth As String
    Public rep12syear As String
    Public rep12smonth As String
    Public rep12district As String
    Public rep12itemname As String
    Public rep13fyear As String
    Public rep13fmonth As String
    Public rep13syear As String
    Public rep13smonth As String
    Public rep13district As String
    Public rep13hftype As String
    Public rep13hfname As String

    Public issueddetails_hfno As String

    'health facility and group chosen for Form3 and groupdetails
    Public healthfacility_districtname As String
    Public healthfacility_typename As String
    Public healthfacility_districtid As String
    Public healthfacility_hft As String
    Public groupitems_name As String
    Public groupitems_id As String

    ''' <summary>
    ''' Closes fiscal year fy ("72/73"): it is marked closed, the next year ("73/74", as closefiscalyear
    ''' proposes it) becomes the current one, and every item's closing stock (opening balance plus
    ''' received, less disposed, issued and Mag Faram quantities, as LIMS counts it) becomes its
    ''' opening balance in the next year. All of it is one transaction.
    ''' </summary>
    Public Sub closefiscalyears(ByVal fy As String)
        Dim yearend As String = fy.Substring(3, 2)
        Dim newfy As String = yearend & "/" & (yearend + 1)

        Dim closeQ As String = "update fiscalYear set closed = 1, currentfy = 0 where year = @fy"
        Dim nextQ As String = "update fiscalYear set currentfy = 1, closed = 0 where year = @newfy"
        Dim newQ As String = "insert into fiscalYear (year, currentfy, closed) select @newfy, 1, 0" _
                        & " where not exists (select year from fiscalYear where year = @newfy)"
        Dim carryQ As String = "insert into openingBalance (fiscalYear, itemId, openingBal, rate, code, unit, itemname, stockBookNo)" _
                        & " select @newfy, ob.itemId," _
                        & " isnull(ob.openingBal,0)" _
                        & " + isnull((select sum(receivedQty) from itemReceivedDetails where itemName = ob.id),0)" _
                        & " - isnull((select sum(disposedQuantity) from itemDisposeDetails where itemId = ob.id),0)" _
                        & " - isnull((select sum(issueQuantity) from itemIssuedDetails where itemId = ob.id),0)" _
                        & " - isnull((select sum(issueQuantityIssued) from magfaramdetails where itemId = ob.id),0)," _
                        & " ob.rate, ob.code, ob.unit, ob.itemname, ob.stockBookNo" _
                        & " from openingBalance as ob where ob.fiscalYear = @fy"

        Dim conn As New SqlConnection(My.Settings.hsConnectionString)
        conn.Open()
        Dim trans As SqlTransaction = conn.BeginTransaction()
        Try
            For Each q As String In New String() {closeQ, nextQ, newQ, carryQ}
                Dim cmd As New SqlCommand(q, conn, trans)
                cmd.Parameters.AddWithValue("@fy", fy)
                cmd.Parameters.AddWithValue("@newfy", newfy)
                cmd.ExecuteNonQuery()
            Next
            trans.Commit()
        Catch ex As Exception
            trans.Rollback()
            Throw
        Finally
            conn.Close()
        End Try
    End Sub

End Module
End Namespace
