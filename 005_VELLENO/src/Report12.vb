' Displays a Crystal report for one district and one item name across a start and an end
' year/month, plus a fiscal year. On load it builds two date strings from the rep12 shared
' variables, opens CrystalReport12.rpt, fills five named parameters and hands the document to
' CrystalReportViewer1. The parameters are set in the same way as in Report11. FormClosed, handled
' here through Me, later finds that document only via the viewer's ReportSource, then detaches and
' releases it.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace VELLENO
Public Class Report12

    Private Sub Report12_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fysdate As String
        Dim fyedate As String
        ' The start string is year, month and day 00 joined by slashes: year 2022 and month 11
        ' give "2022/11/00".
        fysdate = rep12fyear & "/" & rep12fmonth & "/" & "00"
        ' The end string takes the second year/month pair with day 32, for example "2023/2/32".
        fyedate = rep12syear & "/" & rep12smonth & "/" & "32"
        Dim reportDocument1 As ReportDocument = New ReportDocument()
        'Loads table from reportdocument1
        reportDocument1.Load("CrystalReport12.rpt")
        'Sets the values to be passed for parameters
        Dim parameterValues4 As ParameterValues = New ParameterValues()
        Dim parameterDiscreteValue4 As ParameterDiscreteValue = New ParameterDiscreteValue()
        ' The district value is passed exactly as it is stored, as the one value of the district
        ' parameter.
        parameterDiscreteValue4.Value = rep12district
        Dim parameterFieldDefinitions4 = reportDocument1.DataDefinition.ParameterFields
        Dim parameterFieldDefinition4 = parameterFieldDefinitions4("district")
        parameterValues4 = parameterFieldDefinition4.CurrentValues
        ' Clear, then Add, then ApplyCurrentValues leaves exactly one current value; without
        ' Clear, values already stored in the report would stay alongside it.
        parameterValues4.Clear()
        parameterValues4.Add(parameterDiscreteValue4)
        parameterFieldDefinition4.ApplyCurrentValues(parameterValues4)

        'Sets the values to be passed for parameters
        Dim parameterValues6 As ParameterValues = New ParameterValues()
        Dim parameterDiscreteValue6 As ParameterDiscreteValue = New ParameterDiscreteValue()
        parameterDiscreteValue6.Value = fysdate
        Dim parameterFieldDefinitions6 = reportDocument1.DataDefinition.ParameterFields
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
        Dim parameterValues4a As ParameterValues = New ParameterValues()
        Dim parameterDiscreteValue4a As ParameterDiscreteValue = New ParameterDiscreteValue()
        ' The item name is a second filter, alongside the district, stored as the single value of
        ' the itemname parameter.
        parameterDiscreteValue4a.Value = rep12itemname
        Dim parameterFieldDefinitions4a = reportDocument1.DataDefinition.ParameterFields
        Dim parameterFieldDefinition4a = parameterFieldDefinitions4a("itemname")
        parameterValues4a = parameterFieldDefinition4a.CurrentValues
        parameterValues4a.Clear()
        parameterValues4a.Add(parameterDiscreteValue4a)
        parameterFieldDefinition4a.ApplyCurrentValues(parameterValues4a)

        'Sets the values to be passed for parameters
        Dim parameterValues15 As ParameterValues = New ParameterValues()
        Dim parameterDiscreteValue15 As ParameterDiscreteValue = New ParameterDiscreteValue()
        ' The fiscal year comes from the same myfiscalyear variable the other report forms use.
        parameterDiscreteValue15.Value = myfiscalyear
        Dim parameterFieldDefinitions15 = reportDocument1.DataDefinition.ParameterFields
        Dim parameterFieldDefinition15 = parameterFieldDefinitions15("fy")
        parameterValues15 = parameterFieldDefinition15.CurrentValues
        parameterValues15.Clear()
        parameterValues15.Add(parameterDiscreteValue15)
        parameterFieldDefinition15.ApplyCurrentValues(parameterValues15)


        ''Set the report source for report
        CrystalReportViewer1.ReportSource = reportDocument1
        CrystalReportViewer1.Refresh()
    End Sub

    Private Sub Report12_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim doc As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        ' The viewer is detached before Close and Dispose, so it never holds a document that has
        ' already been released.
        CrystalReportViewer1.ReportSource = Nothing
        If doc IsNot Nothing Then
            doc.Close()
            doc.Dispose()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Closing the form raises FormClosed, which releases the report document.
        Me.Close()
    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrystalReportViewer1.Load

    End Sub
End Class
End Namespace
