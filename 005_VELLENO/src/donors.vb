' Donor records and office names are loaded into a shared dataset, the current fiscal year is
' shown, and edits are written back. Load takes the active MDI child of LIMS, disables each of its
' top-level controls, and keeps it in disabledform so FormClosed can re-enable the same controls.
' Saving runs from the navigator's save button, on leaving a grid row, and after rows are removed,
' each doing Validate, EndEdit, then UpdateAll.
Namespace VELLENO
Public Class donors
    ''' <summary>
    ''' Stays Nothing until Load assigns it, so FormClosed then returns without touching any form.
    ''' </summary>
    Dim disabledform As Form

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub

    Private Sub donors_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim frm As Form
        ' Re-enables the controls of the HS form that Load disabled.
        frm = disabledform
        If frm Is Nothing Then Exit Sub

        For i = 0 To frm.Controls.Count - 1
            frm.Controls(i).Enabled = True
        Next

    End Sub

    Private Sub donors_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.DonorsTableAdapter.Fill(Me.HsDataSet.donors)

        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)

        Dim frm As Form
        frm = CType(LIMS.ActiveMdiChild, HS)
        disabledform = frm

        For i = 0 To frm.Controls.Count - 1
            frm.Controls(i).Enabled = False
        Next

        'fiscal year

        Dim yearbll As New fiscalyearBLL
        Dim year As New hsDataSet.fiscalYear3DataTable
        Dim row As hsDataSet.fiscalYear3Row = year.NewfiscalYear3Row

        ' The table created above is replaced by the one the BLL returns.
        year = yearbll.currentfiscalyear
        ' Only the first row is read, when one exists.
        If year.Rows.Count > 0 Then
            Dim currentfiscalyear As String = year.Rows(0).Item("year")

            Label4.Text = currentfiscalyear
        End If

    End Sub

    Private Sub DonorsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DonorsBindingNavigatorSaveItem.Click
        ' EndEdit must come before UpdateAll, or the row still being edited is not yet in the
        ' dataset and is not written.
        Me.Validate()
        Me.DonorsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub DataGridViewTextBoxColumn2_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)

        Me.Validate()
        Me.DonorsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
    End Sub

    Private Sub DonorsDataGridView_RowLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DonorsDataGridView.RowLeave
        ' Any failure is swallowed, so leaving a row never interrupts the user.
        Try
            Me.Validate()
            Me.DonorsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DonorsDataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DonorsDataGridView.RowsRemoved
        Try
            Me.Validate()
            Me.DonorsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            ' Every update failure here shows this same message, whatever its cause.
            MessageBox.Show("First Delete all the items related to this items")
        End Try
    End Sub
End Class
End Namespace
