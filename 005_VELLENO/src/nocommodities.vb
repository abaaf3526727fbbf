' Disables every top-level control of the active MDI child while this form is open, restoring them
' when it closes.
Namespace VELLENO
Public Class nocommodities

    Private lockedForm As HS

    Private Sub nocommodities_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Re-enables every control of the HS window locked on load.
        With lockedForm
            For xx = 0 To .Controls.Count - 1
                .Controls.Item(xx).Enabled = True
            Next
        End With
    End Sub

    Private Sub nocommodities_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stored so closing re-enables this same form even if another child becomes active
        ' meanwhile.
        lockedForm = CType(LIMS.ActiveMdiChild, HS)
        With lockedForm
            For xx = 0 To .Controls.Count - 1
                .Controls.Item(xx).Enabled = False
            Next
        End With
    End Sub
End Class
End Namespace
