Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Namespace VELLENO
''' <summary>
''' Total Coomodity Issued to District of the archived fiscal year that ReportQuery10 set in myfiscalyear.
''' </summary>
Public Class ReportQuery4

    ''' <summary>
    ''' Reads no current fiscal year; what the report shows depends only on myfiscalyear at load
    ''' time.
    ''' </summary>
    Private Sub ReportQuery4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim report = New ReportDocument
        report.Load("CrystalReportQuery4.rpt")

        'Parameter values

        'fy: the archived fiscal year chosen in ReportQuery10
        Dim ParameterDiscreteValue As New ParameterDiscreteValue()
        ' Taken when the form loads, so myfiscalyear must be set before the form is shown.
        ParameterDiscreteValue.Value = myfiscalyear
        Dim ParameterFields As ParameterFieldDefinitions
        ParameterFields = report.DataDefinition.ParameterFields
        Dim ParameterField As ParameterFieldDefinition
        ' Found by name; it must match the parameter in CrystalReportQuery4.rpt.
        ParameterField = ParameterFields("fy")
        Dim ParameterValues As ParameterValues = New ParameterValues()
        ParameterValues = ParameterField.CurrentValues
        ' Clearing leaves this year as the only value, and applying commits it to the report.
        ParameterValues.Clear()
        ParameterValues.Add(ParameterDiscreteValue)
        ParameterField.ApplyCurrentValues(ParameterValues)

        CrystalReportViewer1.ReportSource = report
        Me.CrystalReportViewer1.Refresh()
    End Sub

    ''' <summary>
    ''' Clears the viewer's source before closing and disposing the document, so the viewer holds no
    ''' disposed report; TryCast gives Nothing if no document was set, so cleanup is skipped.
    ''' </summary>
    Private Sub ReportQuery4_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim doc As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        CrystalReportViewer1.ReportSource = Nothing
        If doc IsNot Nothing Then
            doc.Close()
            doc.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Closing raises FormClosed, which frees the report.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
End Namespace
