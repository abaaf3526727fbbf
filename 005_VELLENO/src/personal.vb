Namespace VELLENO
Public Class personal

    Private Sub personal_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Re-enables the controls of the first MDI child of LIMS, which must be an officename form
        ' or the cast throws; Load disabled the active child.
        Dim o As Form = CType(LIMS.MdiChildren(0), officename)
        For i As Integer = 0 To o.Controls.Count - 1
            o.Controls(i).Enabled = True
        Next
    End Sub
    Private Sub personal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PersonaldetailsTableAdapter.Fill(Me.HsDataSet.personaldetails)
        Dim o As Form = CType(LIMS.ActiveMdiChild, officename)
        For i As Integer = 0 To o.Controls.Count - 1
            o.Controls(i).Enabled = False
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Validate and EndEdit push pending text-box edits into the row first, otherwise UpdateAll
        ' would not see them.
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
