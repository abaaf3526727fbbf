Namespace VELLENO
Public Class nocommodities

    Private Sub nocommodities_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Re-enables every control of the first MDI child, cast to HS.
        With CType(LIMS.MdiChildren(0), HS)
            For xx = 0 To .Controls.Count - 1
                .Controls.Item(xx).Enabled = True
            Next
        End With
    End Sub

    Private Sub nocommodities_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Locks the active HS window while this notice is open.
        With CType(LIMS.ActiveMdiChild, HS)
            For xx = 0 To .Controls.Count - 1
                .Controls.Item(xx).Enabled = False
            Next
        End With
    End Sub
End Class
End Namespace
