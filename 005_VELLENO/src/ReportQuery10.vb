' Lets the user pick a fiscal year and a report, then opens that report as an MDI child of LIMS.
' Load fills the fiscal year table and disables the controls of the active HS child, keeping it in
' disabledForm. FormClosed re-enables those controls through that reference. Choosing a list entry
' writes the year to myfiscalyear, closes this form and shows the report, so the year is set
' before each report is created.
Namespace VELLENO
Public Class ReportQuery10
    ''' <summary>
    ''' Holds the MDI child that Load disabled. FormClosed exits early while it is Nothing, which is
    ''' the case if Load never reached the assignment.
    ''' </summary>
    Private disabledForm As Windows.Forms.Form
    ''' <summary>
    ''' Re-enables every control on the MDI child that Load disabled, undoing what Load did. Load
    ''' stores that child, so both act on the same HS form.
    ''' </summary>
    Private Sub ReportQuery10_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim hsmenu As Windows.Forms.Form
        Dim x As Integer

        hsmenu = disabledForm
        If hsmenu Is Nothing Then Exit Sub
        For x = 0 To hsmenu.Controls.Count - 1
            hsmenu.Controls(x).Enabled = True
        Next

    End Sub

    Private Sub ReportQuery10_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FiscalYearTableAdapter.Fill(Me.HsDataSet.fiscalYear)

        Dim hsmenu As Windows.Forms.Form
        Dim x As Integer
        ' FormClosed re-enables this stored form rather than reading ActiveMdiChild again, so the
        ' same form is restored even if another child becomes active meanwhile.
        hsmenu = CType(LIMS.ActiveMdiChild, HS)
        disabledForm = hsmenu
        ' Only the form's top-level Controls collection is walked; disabling a container also
        ' disables the controls inside it.
        For x = 0 To hsmenu.Controls.Count - 1
            hsmenu.Controls(x).Enabled = False
        Next

    End Sub

    ''' <summary>
    ''' Closing without a selection still runs FormClosed, so the HS form's controls come back
    ''' without any report opening.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each list index maps to one report: 0 to 5 open ReportQuery1 to ReportQuery6, 6 opens
    ''' ReportQuery7, 7 opens ReportQuery9 and 8 opens ReportQuery8. Any other index, including -1
    ''' when the selection is cleared, does nothing.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        If (ListBox1.SelectedIndex = 0) Then
            ' SelectedValue is Nothing when the fiscal year list is empty, so ToString throws
            ' here. The year is stored before Me.Close, whose FormClosed handler re-enables the
            ' child's controls before the report is shown.
            myfiscalyear = ComboBox1.SelectedValue.ToString
            Me.Close()
            Dim report = New ReportQuery1
            ' Every branch shows its report the same way, with maximize and minimize turned off
            ' and LIMS as the MDI parent.
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()

        End If
        If (ListBox1.SelectedIndex = 1) Then
            myfiscalyear = ComboBox1.SelectedValue.ToString
            Me.Close()
            Dim report = New ReportQuery2
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()
        End If

        If (ListBox1.SelectedIndex = 2) Then
            myfiscalyear = ComboBox1.SelectedValue.ToString
            Me.Close()
            Dim report = New ReportQuery3
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()
        End If

        If (ListBox1.SelectedIndex = 3) Then
            myfiscalyear = ComboBox1.SelectedValue.ToString
            Me.Close()
            Dim report = New ReportQuery4
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()
        End If

        If (ListBox1.SelectedIndex = 4) Then
            myfiscalyear = ComboBox1.SelectedValue.ToString
            Me.Close()
            Dim report = New ReportQuery5
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()
        End If

        If (ListBox1.SelectedIndex = 5) Then
            myfiscalyear = ComboBox1.SelectedValue.ToString
            Me.Close()
            Dim report = New ReportQuery6
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()
        End If

        If (ListBox1.SelectedIndex = 6) Then
            Dim year1 As String
            ' In this branch only, the year is first read into a local and passed to
            ' balance.bal_del before myfiscalyear is set and this form closes.
            year1 = ComboBox1.SelectedValue.ToString
            VELLENO.balance.bal_del(year1)
            myfiscalyear = year1
            Me.Close()
            Dim report = New ReportQuery7
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()
        End If


        If (ListBox1.SelectedIndex = 7) Then
            myfiscalyear = ComboBox1.SelectedValue.ToString
            Me.Close()
            Dim report = New ReportQuery9
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()
        End If

        If (ListBox1.SelectedIndex = 8) Then
            myfiscalyear = ComboBox1.SelectedValue.ToString
            Me.Close()
            Dim report = New ReportQuery8
            report.MaximizeBox = False
            report.MinimizeBox = False
            report.MdiParent = LIMS
            report.Show()
        End If

    End Sub
End Class
End Namespace
