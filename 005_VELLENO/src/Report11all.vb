' Displays a Crystal report for a start and an end year/month and a fiscal year. It follows the
' same steps as Report11 but with no program filter. On load it builds the two date strings, opens
' CrystalReport11all.rpt, applies three named parameters and shows the document in
' CrystalReportViewer1. When the form closes, the document is taken back from the viewer and
' released.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace VELLENO
Public Class Report11all

    Private Sub Report11all_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fysdate As String
        Dim fyedate As String
        ' As in Report11, year 2023 and month 4 give "2023/4/00", and the end string gets day 32
        ' from the second pair.
        fysdate = rep11fyear & "/" & rep11fmonth & "/" & "00"
        fyedate = rep11syear & "/" & rep11smonth & "/" & "32"
        Dim reportDocument1 As ReportDocument = New ReportDocument()
        'Loads table from reportdocument1
        reportDocument1.Load("CrystalReport11all.rpt")

        'Sets the values to be passed for parameters
        Dim parameterValues6 As ParameterValues = New ParameterValues()
        Dim parameterDiscreteValue6 As ParameterDiscreteValue = New ParameterDiscreteValue()
        parameterDiscreteValue6.Value = fysdate
        Dim parameterFieldDefinitions6 = reportDocument1.DataDefinition.ParameterFields
        Dim parameterFieldDefinition6 = parameterFieldDefinitions6("fyear")
        parameterValues6 = parameterFieldDefinition6.CurrentValues
        ' Clearing before Add leaves a single value, whatever the loaded report held before.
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
        ' myfiscalyear is shared with the other report forms and is passed through unchanged as
        ' fy.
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

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Report11all_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' TryCast gives Nothing if no ReportDocument is attached, and the If below skips the
        ' release in that case.
        Dim reportDocument1 As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        CrystalReportViewer1.ReportSource = Nothing
        If reportDocument1 IsNot Nothing Then
            reportDocument1.Close()
            reportDocument1.Dispose()
        End If
    End Sub
End Class
End Namespace
