' Opens the Crystal report file "CrystalReport12all.rpt", gives its four parameters (district,
' fyear, syear, fy) values taken from shared variables defined elsewhere, and shows the result in
' CrystalReportViewer1 when the form loads. All the work happens in the Load handler, in a fixed
' order: load the file, apply each parameter, then hand the document to the viewer. The same
' handler attaches a closure to FormClosed that closes and disposes the document, so pressing
' Button3 both closes the form and releases the report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.SqlClient
Imports System.IO.IsolatedStorage

Namespace VELLENO
Public Class Report12all
    Private Sub Report12all_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both bounds are built as plain text with the day fixed, so year Y and month M give
        ' "Y/M/32" for syear and "Y/M/00" for fyear. The strings go to the report unchanged, so
        ' the .rpt file's own logic decides how they are read.
        Dim syear As String = rep12syear + "/" & rep12smonth & "/32"
        Dim fyear As String = rep12fyear & "/" & rep12fmonth & "/00"

        Dim report = New ReportDocument
        ' The lambda captures the local report, so the document can still be closed and disposed
        ' after Load returns, without storing it in a field.
        AddHandler Me.FormClosed, Sub()
                                      report.Close()
                                      report.Dispose()
                                  End Sub

        ' The path is relative, so the file must sit in the process's current directory when the
        ' form loads.
        report.Load("CrystalReport12all.rpt")

        'All Parmeter Fields
        'Parameter Field Definitions

        Dim fiscalyear As String = myfiscalyear

        'Parameter values

        'district
        Dim ParameterDiscreteValue As New ParameterDiscreteValue()
        ' Each parameter block follows the same steps: look up the field by its name in the .rpt
        ' definition, empty its CurrentValues, add one discrete value and apply it. The Clear
        ' keeps earlier values from remaining alongside the new one, and the name must match a
        ' parameter defined in the report.
        ParameterDiscreteValue.Value = rep12district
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
        ' fyear holds the "/00" string built above from rep12fyear and rep12fmonth.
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



        'fy'
        Dim ParameterDiscreteValue3 As New ParameterDiscreteValue()
        ParameterDiscreteValue3.Value = fiscalyear
        Dim ParameterFields3 As ParameterFieldDefinitions
        ParameterFields3 = report.DataDefinition.ParameterFields
        Dim ParameterField3 As ParameterFieldDefinition
        ParameterField3 = ParameterFields3("fy")
        Dim ParameterValues3 As ParameterValues = New ParameterValues()
        ParameterValues3 = ParameterField3.CurrentValues
        ParameterValues3.Clear()
        ParameterValues3.Add(ParameterDiscreteValue3)
        ParameterField3.ApplyCurrentValues(ParameterValues3)

        ' The source is assigned only after every parameter has its current value. Refresh then
        ' makes the viewer render with those values.
        CrystalReportViewer1.ReportSource = report
        Me.CrystalReportViewer1.Refresh()
    End Sub


    ''' <summary>
    ''' Closing raises FormClosed, which runs the cleanup closure attached in Load.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
End Namespace
