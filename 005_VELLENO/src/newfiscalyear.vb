' Edits the fiscalYear table in a form that, while open, locks the HS window that was the active
' MDI child of LIMS when it loaded. Load fills the dataset and disables that window's top-level
' controls, and FormClosed re-enables them through the shared disabledWindow field. Edits are
' written back from the navigator's save button and again as each grid column is disposed.
Namespace VELLENO
Public Class newfiscalyear

    ''' <summary>
    ''' Set in Load and read in FormClosed, so Load must run first.
    ''' </summary>
    Private disabledWindow As HS

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub FiscalYearBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FiscalYearBindingNavigatorSaveItem.Click
        ' Validate pushes the current cell's value into the binding source and EndEdit commits the
        ' row, so UpdateAll sends the last edit too.
        Me.Validate()
        Me.FiscalYearBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub newfiscalyear_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Re-enables every control of the window whose controls Load disabled.
        With disabledWindow
            For I As Integer = 0 To .Controls.Count - 1
                .Controls.Item(I).Enabled = True
            Next
        End With
    End Sub

    Private Sub newfiscalyear_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FiscalYearTableAdapter.Fill(Me.HsDataSet.fiscalYear)
        ' Requires the active MDI child to be an HS.
        disabledWindow = CType(LIMS.ActiveMdiChild, HS)
        With disabledWindow
            For I As Integer = 0 To .Controls.Count - 1
                ' Only direct children are disabled; nested controls follow their parent's Enabled
                ' state.
                .Controls.Item(I).Enabled = False
            Next
        End With

    End Sub

    Private Sub DataGridViewTextBoxColumn1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridViewTextBoxColumn1.Disposed
        ' Repeats the save sequence as the column is disposed with the form, so unsaved edits are
        ' written without pressing save.
        Me.Validate()
        Me.FiscalYearBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
    End Sub

    Private Sub DataGridViewCheckBoxColumn1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridViewCheckBoxColumn1.Disposed
        Me.Validate()
        Me.FiscalYearBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
    End Sub

    Private Sub DataGridViewCheckBoxColumn2_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridViewCheckBoxColumn2.Disposed
        Me.Validate()
        Me.FiscalYearBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
    End Sub
End Class
End Namespace
