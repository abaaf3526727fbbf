' Shows CrystalReport18.rpt in CrystalReportViewer1 when the form loads. A start string is built
' from rep13fyear and rep13fmonth and an end string from rep13syear and rep13smonth, and these go
' into the report's fyear and syear parameters before the viewer gets the report. Closing the
' form, including through Button1, closes and disposes the report.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Namespace VELLENO
Public Class Form18
    Private Sub Form18_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

   
        ' If rep13fyear is "2020" and rep13fmonth is "05", startdate is "2020/05/00". The day
        ' parts "00" and "32" lie outside the usual 01–31 day range.
        Dim startdate As String = rep13fyear & "/" & rep13fmonth & "/" & "00"
        Dim enddate As String = rep13syear & "/" & rep13smonth & "/" & "32"
        Dim crreport As New ReportDocument()
        ' The lambda captures crreport, so the report lives as long as the form and is released
        ' only when the form closes.
        AddHandler Me.FormClosed, Sub()
                                      crreport.Close()
                                      crreport.Dispose()
                                  End Sub
        ' This relative path is resolved against the process's current working directory.
        crreport.Load("CrystalReport18.rpt") ' use the name of the report which you created in your project
        Dim PVALSF As New ParameterValues()
        Dim DCVALSF As New ParameterDiscreteValue()
        Dim PVALST As New ParameterValues()
        Dim DCVALST As New ParameterDiscreteValue()

        DCVALSF.Value = startdate
        'supply the name of the parameter here which you created.
        Dim paramFieldsf As ParameterFieldDefinitions = crreport.DataDefinition.ParameterFields
        Dim paramFieldf As ParameterFieldDefinition = paramFieldsf("fyear")
        PVALSF = paramFieldf.CurrentValues
        ' The parameter's existing values are cleared so that only this one value is applied.
        PVALSF.Clear()
        PVALSF.Add(DCVALSF)
        paramFieldf.ApplyCurrentValues(PVALSF)
    

        DCVALST.Value = enddate
        'supply the name of the parameter here which you created.
        Dim paramFieldst As ParameterFieldDefinitions = crreport.DataDefinition.ParameterFields
        Dim paramFieldt As ParameterFieldDefinition = paramFieldst("syear")
        PVALST = paramFieldt.CurrentValues
        PVALST.Clear()
        PVALST.Add(DCVALST)
        paramFieldt.ApplyCurrentValues(PVALST)
  
        
        ' The source is assigned only after both parameters are applied, so the viewer renders
        ' with these values.
        CrystalReportViewer1.ReportSource = crreport
        CrystalReportViewer1.Refresh()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

  
End Class
End Namespace
