Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Namespace VELLENO
''' <summary>
''' Preview of the opening balances of the current fiscal year (the openingbalance report), opened
''' from Form7.
''' </summary>
Public Class Form8

    ''' <summary>
    ''' Reads the current fiscal year and sets it as the single value of the report's fiscalyear
    ''' parameter. Only after that is the report handed to the viewer.
    ''' </summary>
    Private Sub Form8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fiscalyear As fiscalyearBLL = New fiscalyearBLL()
        Dim currentyear As hsDataSet.fiscalYear3DataTable = New hsDataSet.fiscalYear3DataTable
        currentyear = fiscalyear.currentfiscalyear()
        ' Unlike HS_Load, this does not check the row count, so a missing current fiscal year
        ' throws here with no handler.
        Dim fyear As String = CStr(currentyear.Rows(0).Item("year"))
        Dim report As New openingbalance

        'fiscalyear
        Dim ParameterDiscreteValue As New ParameterDiscreteValue()
        ParameterDiscreteValue.Value = fyear
        Dim ParameterFields As ParameterFieldDefinitions
        ParameterFields = report.DataDefinition.ParameterFields
        Dim ParameterField As ParameterFieldDefinition
        ' Looked up by name, so this string must match the parameter's name in the openingbalance
        ' report.
        ParameterField = ParameterFields("fiscalyear")
        Dim ParameterValues As ParameterValues = New ParameterValues()
        ParameterValues = ParameterField.CurrentValues
        ' Clearing first leaves exactly one value. ApplyCurrentValues then writes the collection
        ' back to the parameter.
        ParameterValues.Clear()
        ParameterValues.Add(ParameterDiscreteValue)
        ParameterField.ApplyCurrentValues(ParameterValues)

        CrystalReportViewer1.ReportSource = report
        Me.CrystalReportViewer1.Refresh()
    End Sub

    Private Sub Form8_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim doc As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        ' The viewer is detached before the document is closed and disposed, so it no longer
        ' refers to a released report. TryCast yields Nothing when the source is not a
        ' ReportDocument, and then nothing is released.
        CrystalReportViewer1.ReportSource = Nothing
        If doc IsNot Nothing Then
            doc.Close()
            doc.Dispose()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
End Namespace
