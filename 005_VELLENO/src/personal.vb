' Lets the user edit the personaldetails rows of hsDataSet while locking the form behind it. Load
' fills the table and disables every control of the active LIMS MDI child, keeping that form in
' disabledForm. FormClosed re-enables those controls, so Load must have run first. Button1 saves
' edits and Button2 closes.
Namespace VELLENO
Public Class personal

    Private disabledForm As Form

    Private Sub personal_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Re-enables the controls of the form that Load disabled
        ' (the active officename MDI child of LIMS at load).
        Dim o As Form = disabledForm
        For i As Integer = 0 To o.Controls.Count - 1
            o.Controls(i).Enabled = True
        Next
    End Sub
    Private Sub personal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PersonaldetailsTableAdapter.Fill(Me.HsDataSet.personaldetails)
        ' The active MDI child has to be an officename, or this cast fails.
        Dim o As Form = CType(LIMS.ActiveMdiChild, officename)
        disabledForm = o
        For i As Integer = 0 To o.Controls.Count - 1
            o.Controls(i).Enabled = False
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Validate and EndEdit push pending control edits into the row before UpdateAll writes
        ' every changed table.
        Me.Validate()
        Me.PersonaldetailsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Field5Label_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
End Class
End Namespace
