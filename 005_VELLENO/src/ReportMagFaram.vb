' Displays a Crystal Reports file for the value in issueddetails_hfno and the current fiscal year.
' On load it asks fiscalyearBLL for the current fiscal-year table and reads the "year" column of
' its first row. It then loads the report, sets the "hfno" and "fy" parameters and binds the
' report to the viewer. Closing the form, including through Button3, detaches, closes and disposes
' the bound report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Namespace VELLENO
Public Class ReportMagFaram
    Private Sub ReportMagFaram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fy As New fiscalyearBLL
        Dim fyt As New hsDataSet.fiscalYear3DataTable
        Dim fyr As hsDataSet.fiscalYear3Row = fyt.NewfiscalYear3Row
        fyt = fy.currentfiscalyear
        ' Only the first row is read: an empty table makes Rows(0) throw, and a DBNull year makes
        ' CStr throw, so loading needs at least one fiscal-year row with a year.
        Dim fiscalyear As String = CStr(fyt.Rows(0)("year"))
        Dim newreport As New ReportDocument
        Dim crParameterFieldDefinitions As ParameterFieldDefinitions
        Dim crParameterFieldDefinition As ParameterFieldDefinition
        Dim crParameterValues As ParameterValues

        ' The path is relative to the current working directory, and Load throws if the file is
        ' not there.
        newreport.Load("CrystalReport_magfaram.rpt")
        '-----------------------------------------------------------------------
        crParameterValues = New ParameterValues
        'First parameter: hfno
        Dim discreteValue2 As New ParameterDiscreteValue
        discreteValue2.Value = issueddetails_hfno

        crParameterFieldDefinitions = newreport.DataDefinition.ParameterFields
        crParameterFieldDefinition = crParameterFieldDefinitions("hfno")

        ' Clearing the definition's current values before adding keeps hfno at exactly one value
        ' rather than adding to one saved in the report.
        crParameterValues = crParameterFieldDefinition.CurrentValues
        crParameterValues.Clear()
        crParameterValues.Add(discreteValue2)
        ' The value only reaches the report once ApplyCurrentValues is called with the edited
        ' collection.
        crParameterFieldDefinition.ApplyCurrentValues(crParameterValues)


        'Second parameter: fiscal year
        Dim newParameterValue2 As New ParameterValues

        Dim discreteValue2b As New ParameterDiscreteValue

        ' The fiscal year is passed as the text read from the table above.
        discreteValue2b.Value = fiscalyear
        Dim crParameterFieldDefinitions2 As ParameterFieldDefinitions
        Dim crParameterFieldDefinition2 As ParameterFieldDefinition
        crParameterFieldDefinitions2 = newreport.DataDefinition.ParameterFields
        crParameterFieldDefinition2 = crParameterFieldDefinitions2("fy")

        ' Same clear-then-add pattern as hfno, so fy also ends with exactly one value.
        newParameterValue2 = crParameterFieldDefinition2.CurrentValues
        newParameterValue2.Clear()
        newParameterValue2.Add(discreteValue2b)
        crParameterFieldDefinition2.ApplyCurrentValues(newParameterValue2)
        '-----------------------------------------------------------------------

        CrystalReportViewer1.ReportSource = newreport
        ' Refresh runs after both parameters are applied, so the report is drawn with the values
        ' set above.
        CrystalReportViewer1.Refresh()


    End Sub

    Private Sub ReportMagFaram_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' TryCast gives Nothing if no ReportDocument was bound, and then no cleanup is attempted.
        Dim report As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        If report IsNot Nothing Then
            ' Detaching first keeps the viewer from holding a closed and disposed document.
            CrystalReportViewer1.ReportSource = Nothing
            report.Close()
            report.Dispose()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrystalReportViewer1.Load

    End Sub
End Class
End Namespace
