Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Namespace VELLENO
''' <summary>
''' Shows a Crystal report in a viewer, filtered to one document and the current fiscal year. On
''' load, it reads the current fiscal year, loads the report file, sets its two parameters and hands
''' the document to the viewer. On close, it detaches and releases that document. The button closes
''' the form, which triggers that cleanup.
''' </summary>
Public Class Report

    Private Sub Report_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fiscalyear As fiscalyearBLL = New fiscalyearBLL()
        Dim currentyear As hsDataSet.fiscalYear3DataTable = New hsDataSet.fiscalYear3DataTable
        Dim currentyearrow As hsDataSet.fiscalYear3Row = currentyear.NewfiscalYear3Row()
        currentyear = fiscalyear.currentfiscalyear()
        ' Only the first row is used; an empty result throws here, and a null year fails the CStr
        ' conversion.
        Dim fyear As String = CStr(currentyear.Rows(0).Item("year"))
        Dim report = New ReportDocument
        ' The path is relative, so the file is looked up from the process's current directory.
        report.Load("CrystalReport15.rpt")

        'Parameter values

        'dano
        Dim ParameterDiscreteValue As New ParameterDiscreteValue()
        ' The caller must set form5_dano before opening the form; it selects the single document
        ' shown.
        ParameterDiscreteValue.Value = form5_dano
        Dim ParameterFields As ParameterFieldDefinitions
        ParameterFields = report.DataDefinition.ParameterFields
        Dim ParameterField As ParameterFieldDefinition
        ParameterField = ParameterFields("dano")
        Dim ParameterValues As ParameterValues = New ParameterValues()
        ParameterValues = ParameterField.CurrentValues
        ' The parameter name must match the report's "dano" parameter. Clearing first leaves
        ' exactly one discrete value applied.
        ParameterValues.Clear()
        ParameterValues.Add(ParameterDiscreteValue)
        ParameterField.ApplyCurrentValues(ParameterValues)

        'fy'
        Dim ParameterDiscreteValue1 As New ParameterDiscreteValue()
        ' The fiscal year is passed as the string taken from the first row.
        ParameterDiscreteValue1.Value = fyear
        Dim ParameterFields1 As ParameterFieldDefinitions
        ParameterFields1 = report.DataDefinition.ParameterFields
        Dim ParameterField1 As ParameterFieldDefinition
        ParameterField1 = ParameterFields1("fy")
        Dim ParameterValues1 As ParameterValues = New ParameterValues()
        ParameterValues1 = ParameterField1.CurrentValues
        ParameterValues1.Clear()
        ParameterValues1.Add(ParameterDiscreteValue1)
        ParameterField1.ApplyCurrentValues(ParameterValues1)

        ' Both parameters are applied before the viewer receives the document, so it renders with
        ' them.
        CrystalReportViewer1.ReportSource = report
        Me.CrystalReportViewer1.Refresh()
    End Sub

    Private Sub Report_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' TryCast yields Nothing if no ReportDocument was ever assigned, for example when loading
        ' threw.
        Dim doc As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        ' The viewer is detached before the document is closed and disposed, so the viewer never
        ' holds a disposed report.
        CrystalReportViewer1.ReportSource = Nothing
        If doc IsNot Nothing Then
            doc.Close()
            doc.Dispose()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Closing raises FormClosed, which releases the report.
        Me.Close()
    End Sub
End Class
End Namespace
