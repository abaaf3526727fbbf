' Keeps the mouse wheel from changing the selection: wheel events pass on with zero delta, and any
' change during a wheel is reverted.
Namespace VELLENO
Public Class NoWheelComboBox
    Inherits System.Windows.Forms.ComboBox
    Private _selectedIndex As Integer = 0
    Private _onMouseWheel As Boolean = False

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        Me._onMouseWheel = True
        Me._selectedIndex = Me.SelectedIndex

        MyBase.OnMouseWheel(New MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, 0))
        ' Clears the flag once queued messages run, so later non-wheel selections are kept.
        Me.BeginInvoke(New System.Windows.Forms.MethodInvoker(Sub() Me._onMouseWheel = False))
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        If Me._onMouseWheel Then

            If Not Me.SelectedIndex = Me._selectedIndex Then
                Me.SelectedIndex = Me._selectedIndex
            End If

            Me._onMouseWheel = False
        End If

        MyBase.OnSelectedIndexChanged(e)
    End Sub
End Class
End Namespace
