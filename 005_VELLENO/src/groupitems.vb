' Dialog that disables the top-level controls of the active HS child window while it is open and
' re-enables them when it closes. Load fills the group and office name tables, shows the current
' fiscal year and records which form it disabled. Button1 stores the chosen group's id and text in
' groupitems_id and groupitems_name, then opens a groupdetails window under the LIMS parent. Those
' values are set before that window is created.
Imports VELLENO.hsDataSetTableAdapters

Namespace VELLENO
Public Class groupitems

    Private lockedForm As Form

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub groupitems_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' lockedForm is set only in Load. If it is Nothing or not an HS, the exception from
            ' the loop is caught and ignored, and the close goes ahead.
            With CType(lockedForm, HS)
                Dim i As Integer
                For i = 0 To .Controls.Count - 1
                    .Controls(i).Enabled = True
                Next
            End With
        Catch ex As Exception
        End Try



    End Sub
    ''' <summary>
    ''' Locks the active HS child's controls while this window is open; FormClosed unlocks those of
    ''' the same form.
    ''' </summary>
    Private Sub groupitems_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.GroupNameTableAdapter.Fill(Me.HsDataSet.groupName)
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)
        Dim currentfy As New fiscalyearBLL
        Dim fy As New hsDataSet.fiscalYear3DataTable
        Dim fyra As hsDataSet.fiscalYear3Row
        fyra = fy.NewfiscalYear3Row
        fy = currentfy.currentfiscalyear
        ' Only the first row's year is shown, when one exists.
        If fy.Rows.Count > 0 Then
            Dim b As String = fy.Rows(0)("year")
            Label4.Text = b
        End If
        Dim f As Form
        ' Load needs an active MDI child of type HS. With no active child, f is Nothing and the
        ' loop throws. With a child of another type, the cast throws.
        f = CType(LIMS.ActiveMdiChild, HS)
        lockedForm = f
        Dim i As Integer
        For i = 0 To f.Controls.Count - 1
            f.Controls(i).Enabled = False
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' SelectedValue gives the group id and Text gives its displayed name. Both are stored
        ' before the window is created, so they describe the same selection.
        groupitems_id = ComboBox1.SelectedValue
        groupitems_name = ComboBox1.Text
        Try

            Dim Form As New groupdetails
            Form.MdiParent = LIMS
            Form.Show()
        Catch ex As Exception
            ' An error while creating or showing the window is shown in a message box and not
            ' passed on.
            MessageBox.Show(ex.Message)

        End Try


    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub
End Class
End Namespace
