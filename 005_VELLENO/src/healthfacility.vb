Namespace VELLENO
Public Class healthfacility
    ''' <summary>
    ''' Holds the HS child that Load disables, so FormClosed re-enables that same form even if a
    ''' different MDI child is active by then.
    ''' </summary>
    Private lockedChild As System.Windows.Forms.Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()

    End Sub

    Private Sub healthfacility_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim i As Integer
        Dim f As System.Windows.Forms.Form
        ' Undoes the lock set in Load on the HS child that was active when this dialog loaded.
        f = lockedChild
        If f Is Nothing Then Return
        ' Sets every top-level control back to enabled, including any that were already disabled
        ' before Load ran, because Load keeps no record of their earlier state.
        For i = 0 To f.Controls.Count - 1
            f.Controls(i).Enabled = True
        Next

    End Sub

    Private Sub healthfacility_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.CurrentDistrict1TableAdapter.Fill(Me.HsDataSet.currentDistrict1)
        Me.HealthFacilityTypeTableAdapter.Fill(Me.HsDataSet.healthFacilityType)
        Me.DistrictTableAdapter.Fill(Me.HsDataSet.district)
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)
        Dim ofy As New fiscalyearBLL
        Dim fy As New hsDataSet.fiscalYear3DataTable
        Dim fyr As hsDataSet.fiscalYear3Row
        fyr = fy.NewfiscalYear3Row
        fy = ofy.currentfiscalyear
        Dim ff As String
        ' Shows the current fiscal year when one exists; CStr throws if "year" is DBNull.
        If fy.Rows.Count > 0 Then
            ff = CStr(fy.Rows(0).Item("year"))
            Label4.Text = ff
        End If
        Dim h As Integer
        Dim mdi As System.Windows.Forms.Form
        ' Load needs the LIMS active child to be an HS form: the cast throws for any other form
        ' type, and with no active child the loop below fails on Nothing.
        mdi = CType(LIMS.ActiveMdiChild, HS)
        lockedChild = mdi
        For h = 0 To mdi.Controls.Count - 1
            mdi.Controls(h).Enabled = False
        Next

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Stores the chosen names and ids in variables declared outside this class; CInt turns a
        ' Nothing SelectedValue into 0.
        healthfacility_districtname = ComboBox1.Text()
        healthfacility_typename = ComboBox2.Text()
        healthfacility_districtid = CInt(ComboBox1.SelectedValue)
        healthfacility_hft = CInt(ComboBox2.SelectedValue)
        Dim y As New Form3
        ' This dialog stays open after showing Form3, so the HS child stays locked until it
        ' closes.
        y.MdiParent = LIMS
        y.Show()


    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub
End Class
End Namespace
