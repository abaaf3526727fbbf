' Displays a Crystal report for one program across a start and an end year/month, plus a fiscal
' year. On load it builds two date strings from shared variables, opens CrystalReport11.rpt, fills
' four named parameters and gives the document to CrystalReportViewer1. When the form closes,
' Button3 or any other way, the handler finds that document again only through the viewer's
' ReportSource and releases it.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Namespace VELLENO
Public Class Report11

    Private Sub Report11_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fysdate As String
        Dim fyedate As String
        ' The year, month and a day of 00 are joined with slashes and no padding: year 2023 and
        ' month 4 give "2023/4/00".
        fysdate = rep11fyear & "/" & rep11fmonth & "/" & "00"
        ' The end string uses the second year/month pair with day 32, so year 2024 and month 3
        ' give "2024/3/32".
        fyedate = rep11syear & "/" & rep11smonth & "/" & "32"
        Dim reportDocument1 As ReportDocument = New ReportDocument()
        'Loads table from reportdocument1
        reportDocument1.Load("CrystalReport11.rpt")
        'Sets the values to be passed for parameters
        Dim parameterValues5 As ParameterValues = New ParameterValues()
        ' Each parameter block takes the field's current value list, clears it, adds one discrete
        ' value and applies it back, so every parameter ends up holding exactly one value.
        Dim parameterDiscreteValue5 As ParameterDiscreteValue = New ParameterDiscreteValue()
        parameterDiscreteValue5.Value = rep11programs
        Dim parameterFieldDefinitions5 = reportDocument1.DataDefinition.ParameterFields
        ' Lookups are by name, so each name must match a parameter defined in the .rpt file.
        Dim parameterFieldDefinition5 = parameterFieldDefinitions5("program")
        parameterValues5 = parameterFieldDefinition5.CurrentValues
        parameterValues5.Clear()
        parameterValues5.Add(parameterDiscreteValue5)
        parameterFieldDefinition5.ApplyCurrentValues(parameterValues5)

        'Sets the values to be passed for parameters
        Dim parameterValues6 As ParameterValues = New ParameterValues()
        Dim parameterDiscreteValue6 As ParameterDiscreteValue = New ParameterDiscreteValue()
        parameterDiscreteValue6.Value = fysdate
        Dim parameterFieldDefinitions6 = reportDocument1.DataDefinition.ParameterFields
        ' The start string goes to the parameter named fyear, and the end string below goes to
        ' syear.
        Dim parameterFieldDefinition6 = parameterFieldDefinitions6("fyear")
        parameterValues6 = parameterFieldDefinition6.CurrentValues
        parameterValues6.Clear()
        parameterValues6.Add(parameterDiscreteValue6)
        parameterFieldDefinition6.ApplyCurrentValues(parameterValues6)

        'Sets the values to be passed for parameters
        Dim parameterValues7 As ParameterValues = New ParameterValues()
        Dim parameterDiscreteValue7 As ParameterDiscreteValue = New ParameterDiscreteValue()
        parameterDiscreteValue7.Value = fyedate
        Dim parameterFieldDefinitions7 = reportDocument1.DataDefinition.ParameterFields
        Dim parameterFieldDefinition7 = parameterFieldDefinitions7("syear")
        parameterValues7 = parameterFieldDefinition7.CurrentValues
        parameterValues7.Clear()
        parameterValues7.Add(parameterDiscreteValue7)
        parameterFieldDefinition7.ApplyCurrentValues(parameterValues7)

        'Sets the values to be passed for parameters
        Dim parameterValues15 As ParameterValues = New ParameterValues()
        Dim parameterDiscreteValue15 As ParameterDiscreteValue = New ParameterDiscreteValue()
        parameterDiscreteValue15.Value = myfiscalyear
        Dim parameterFieldDefinitions15 = reportDocument1.DataDefinition.ParameterFields
        Dim parameterFieldDefinition15 = parameterFieldDefinitions15("fy")
        parameterValues15 = parameterFieldDefinition15.CurrentValues
        parameterValues15.Clear()
        parameterValues15.Add(parameterDiscreteValue15)
        parameterFieldDefinition15.ApplyCurrentValues(parameterValues15)


        ''Set the report source for report
        CrystalReportViewer1.ReportSource = reportDocument1
        ' ReportSource is set only after every parameter is applied, so the viewer gets a fully
        ' filled document.
        CrystalReportViewer1.Refresh()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Report11_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim doc As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        ' The viewer is detached before the document is closed and disposed, so it keeps no
        ' reference to a released document.
        CrystalReportViewer1.ReportSource = Nothing
        If doc IsNot Nothing Then
            doc.Close()
            doc.Dispose()
        End If
    End Sub
End Class
End Namespace
