Namespace VELLENO
Public Class healthfacilitydetails
    Dim disabledform As Form

    Private Sub healthfacilitydetails_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim frm As Form
        Dim i As Integer
        ' Re-enables every top-level control of the HS menu that opened this form.
        frm = disabledform
        If frm Is Nothing Then Exit Sub
        For i = 0 To frm.Controls.Count - 1
            frm.Controls(i).Enabled = True
        Next
    End Sub

    Private Sub healthfacilitydetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.HealthFacilityDetailsTableAdapter.Fill(Me.HsDataSet.healthFacilityDetails)
        TextBox1.Text = healthfacility.ComboBox1.Text
        TextBox2.Text = healthfacility.ComboBox2.Text
        Dim tmpDistrictCode As Integer
        Dim tmphealthCode As Integer
        ' CInt turns a missing selection into 0 and throws on a non-numeric value, which would
        ' stop Load before the HS controls are disabled.
        tmpDistrictCode = CInt(healthfacility.ComboBox1.SelectedValue)
        tmphealthCode = CInt(healthfacility.ComboBox2.SelectedValue)

        Dim frm As Form
        Dim i As Integer
        ' The active MDI child is the HS menu that opened this form. Its controls stay disabled
        ' until FormClosed runs.
        frm = CType(LIMS.ActiveMdiChild, HS)
        disabledform = frm
        For i = 0 To frm.Controls.Count - 1
            frm.Controls(i).Enabled = False
        Next

    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    Private Sub HealthFacilityDetailsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HealthFacilityDetailsBindingNavigatorSaveItem.Click
        ' Validate pushes an uncommitted cell edit into the data set before UpdateAll writes
        ' inserts, then updates, then deletes.
        Me.Validate()
        Me.HealthFacilityDetailsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub
    Private Sub HealthFacilityDetails1DataGridView_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles HealthFacilityDetails1DataGridView.DefaultValuesNeeded
        Dim tmpDistrictCode As Integer
        Dim tmphealthCode As Integer
        tmpDistrictCode = CInt(healthfacility.ComboBox1.SelectedValue)
        tmphealthCode = CInt(healthfacility.ComboBox2.SelectedValue)

    End Sub
    Private Sub HealthFacilityDetails1DataGridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles HealthFacilityDetails1DataGridView.CellContentClick

    End Sub
End Class
End Namespace
