' Loads "CrystalReport13.rpt", fills its six parameters (district, fyear, syear, hftype, hfname,
' fy) from shared variables defined elsewhere, and displays it in CrystalReportViewer1 when the
' form opens. Load builds two date-like strings, applies each parameter through the same lookup,
' clear, add and apply steps, and only then gives the document to the viewer. Cleanup lives in a
' separate FormClosed handler. Instead of keeping the document in a field, that handler reads it
' back from the viewer's ReportSource, detaches it, and then closes and disposes it. Button3
' simply closes the form, which starts that cleanup.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.IO.IsolatedStorage

Namespace VELLENO
Public Class Report13

    Private Sub Report13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The day part is fixed text, so year Y and month M give "Y/M/32" for syear and "Y/M/00"
        ' for fyear. Both are sent to the report as strings.
        Dim syear As String = rep13syear + "/" & rep13smonth & "/32"
        Dim fyear As String = rep13fyear & "/" & rep13fmonth & "/00"

        ' Only the viewer holds this document after Load returns. Report13_FormClosed finds it
        ' again through ReportSource.
        Dim report = New ReportDocument

        report.Load("CrystalReport13.rpt")

        'All Parmeter Fields
        'Parameter Field Definitions

        Dim fiscalyear As String = myfiscalyear

        'Parameter values

        'district
        Dim ParameterDiscreteValue As New ParameterDiscreteValue()
        ' Every parameter block looks the field up by name, clears its CurrentValues so exactly
        ' one value remains, adds the discrete value and applies it. A name that is not defined in
        ' the .rpt file breaks this lookup.
        ParameterDiscreteValue.Value = rep13district
        Dim ParameterFields As ParameterFieldDefinitions
        ParameterFields = report.DataDefinition.ParameterFields
        Dim ParameterField As ParameterFieldDefinition
        ParameterField = ParameterFields("district")
        Dim ParameterValues As ParameterValues = New ParameterValues()
        ParameterValues = ParameterField.CurrentValues
        ParameterValues.Clear()
        ParameterValues.Add(ParameterDiscreteValue)
        ParameterField.ApplyCurrentValues(ParameterValues)


        'fyear
        Dim ParameterDiscreteValue1 As New ParameterDiscreteValue()
        ParameterDiscreteValue1.Value = fyear
        Dim ParameterFields1 As ParameterFieldDefinitions
        ParameterFields1 = report.DataDefinition.ParameterFields
        Dim ParameterField1 As ParameterFieldDefinition
        ParameterField1 = ParameterFields1("fyear")
        Dim ParameterValues1 As ParameterValues = New ParameterValues()
        ParameterValues1 = ParameterField1.CurrentValues
        ParameterValues1.Clear()
        ParameterValues1.Add(ParameterDiscreteValue1)
        ParameterField1.ApplyCurrentValues(ParameterValues1)

        'syear'

        Dim ParameterDiscreteValue2 As New ParameterDiscreteValue()
        ParameterDiscreteValue2.Value = syear
        Dim ParameterFields2 As ParameterFieldDefinitions
        ParameterFields2 = report.DataDefinition.ParameterFields
        Dim ParameterField2 As ParameterFieldDefinition
        ParameterField2 = ParameterFields2("syear")
        Dim ParameterValues2 As ParameterValues = New ParameterValues()
        ParameterValues2 = ParameterField2.CurrentValues
        ParameterValues2.Clear()
        ParameterValues2.Add(ParameterDiscreteValue2)
        ParameterField2.ApplyCurrentValues(ParameterValues2)


        'hftype'
        Dim ParameterDiscreteValue4 As New ParameterDiscreteValue()
        ' hftype is applied before hfname even though their variable suffixes run 4 then 3. Only
        ' the parameter name decides which field receives each value.
        ParameterDiscreteValue4.Value = rep13hftype
        Dim ParameterFields4 As ParameterFieldDefinitions
        ParameterFields4 = report.DataDefinition.ParameterFields
        Dim ParameterField4 As ParameterFieldDefinition
        ParameterField4 = ParameterFields4("hftype")
        Dim ParameterValues4 As ParameterValues = New ParameterValues()
        ParameterValues4 = ParameterField4.CurrentValues
        ParameterValues4.Clear()
        ParameterValues4.Add(ParameterDiscreteValue4)
        ParameterField4.ApplyCurrentValues(ParameterValues4)


        'hfname'
        Dim ParameterDiscreteValue3 As New ParameterDiscreteValue()
        ' rep13hfname is passed through unchanged as the hfname parameter.
        ParameterDiscreteValue3.Value = rep13hfname
        Dim ParameterFields3 As ParameterFieldDefinitions
        ParameterFields3 = report.DataDefinition.ParameterFields
        Dim ParameterField3 As ParameterFieldDefinition
        ParameterField3 = ParameterFields3("hfname")
        Dim ParameterValues3 As ParameterValues = New ParameterValues()
        ParameterValues3 = ParameterField3.CurrentValues
        ParameterValues3.Clear()
        ParameterValues3.Add(ParameterDiscreteValue3)
        ParameterField3.ApplyCurrentValues(ParameterValues3)

        'fy'
        Dim ParameterDiscreteValue5 As New ParameterDiscreteValue()
        ParameterDiscreteValue5.Value = fiscalyear
        Dim ParameterFields5 As ParameterFieldDefinitions
        ParameterFields5 = report.DataDefinition.ParameterFields
        Dim ParameterField5 As ParameterFieldDefinition
        ParameterField5 = ParameterFields5("fy")
        Dim ParameterValues5 As ParameterValues = New ParameterValues()
        ParameterValues5 = ParameterField5.CurrentValues
        ParameterValues5.Clear()
        ParameterValues5.Add(ParameterDiscreteValue5)
        ParameterField5.ApplyCurrentValues(ParameterValues5)

        ' The viewer gets the document only after all six parameters have values, and Refresh
        ' makes it render with them.
        CrystalReportViewer1.ReportSource = report
        Me.CrystalReportViewer1.Refresh()
    End Sub


    ''' <summary>
    ''' Close raises FormClosed, so the report is released by Report13_FormClosed rather than here.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub Report13_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' TryCast yields Nothing when ReportSource was never set, for example if Load stopped
        ' before assigning it, so the cleanup is skipped instead of failing.
        Dim doc As ReportDocument = TryCast(CrystalReportViewer1.ReportSource, ReportDocument)
        If doc IsNot Nothing Then
            ' The viewer is detached first, so it no longer points at a document that is about to
            ' be closed and disposed.
            CrystalReportViewer1.ReportSource = Nothing
            doc.Close()
            doc.Dispose()
        End If
    End Sub

    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrystalReportViewer1.Load

    End Sub
End Class
End Namespace
