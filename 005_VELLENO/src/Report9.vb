' Shows a Crystal Reports file in the form's viewer, filtered by a quarter and a fiscal year. On
' load the form opens the report file and fills its "quarter" parameter from quarterno and its
' "fy" parameter from fisy. It then binds the report to CrystalReportViewer1. On close it
' detaches, closes and disposes that same report, and the close button only calls Me.Close, so it
' ends up in the same cleanup.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace VELLENO
Public Class Report9

    Private Sub Report9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fiscalyear As String
        Dim newreport As New ReportDocument
        Dim discreteValue1, discreteValue2 As ParameterDiscreteValue
        Dim crParameterFieldDefinitions As ParameterFieldDefinitions
        Dim crParameterFieldDefinition As ParameterFieldDefinition
        Dim crParameterValues As ParameterValues

        ' The file name is relative, so it is resolved against the process's current working
        ' directory, and Load throws if the file is not found there.
        newreport.Load("CrystalReport8month.rpt")

        crParameterValues = New ParameterValues
        'First parameter: quarter
        discreteValue1 = New ParameterDiscreteValue
        discreteValue1.Value = quarterno
        crParameterFieldDefinitions = newreport.DataDefinition.ParameterFields
        crParameterFieldDefinition = crParameterFieldDefinitions("quarter")

        ' The definition's own CurrentValues collection is reused and cleared first, so the report
        ' gets exactly one quarter value instead of keeping any value stored in the file.
        crParameterValues = crParameterFieldDefinition.CurrentValues
        crParameterValues.Clear()
        crParameterValues.Add(discreteValue1)
        ' Editing the collection is not enough; ApplyCurrentValues is what pushes the new value
        ' into the report.
        crParameterFieldDefinition.ApplyCurrentValues(crParameterValues)

        'Second parameter: fiscal year
        Dim fyValues As New ParameterValues
        Dim fyValue As ParameterDiscreteValue

        fyValue = New ParameterDiscreteValue
        fyValue.Value = fisy

        crParameterFieldDefinitions = newreport.DataDefinition.ParameterFields
        crParameterFieldDefinition = crParameterFieldDefinitions("fy")

        fyValues = crParameterFieldDefinition.CurrentValues
        fyValues.Clear()
        fyValues.Add(fyValue)
        crParameterFieldDefinition.ApplyCurrentValues(fyValues)

        ' Both parameters are filled before binding, so the viewer has values for them when it
        ' renders.
        CrystalReportViewer1.ReportSource = newreport
        CrystalReportViewer1.Refresh()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Report9_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' TryCast yields Nothing when no ReportDocument was bound, which skips the cleanup instead
        ' of throwing.
        Dim doc As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        If doc IsNot Nothing Then
            ' The viewer is detached before the document is closed and disposed, so it no longer
            ' refers to a disposed report.
            CrystalReportViewer1.ReportSource = Nothing
            doc.Close()
            doc.Dispose()
        End If
    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrystalReportViewer1.Load

    End Sub
End Class
End Namespace
