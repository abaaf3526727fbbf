' Windows Forms form that fills a shared dataset with the fiscal-year and donor tables on load and
' writes pending donor edits back to the database through the table adapter manager.
Namespace VELLENO
Public Class Form2

    Private Sub DonorsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DonorsBindingNavigatorSaveItem.Click
        ' Validate and EndEdit commit the cell and row still being edited, so UpdateAll also saves
        ' them.
        Me.Validate()
        Me.DonorsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub Form2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.FiscalYear1TableAdapter.Fill(Me.HsDataSet.fiscalYear1)
        Me.FiscalYear1TableAdapter.Fill(Me.HsDataSet.fiscalYear1)
        Me.DonorsTableAdapter.Fill(Me.HsDataSet.donors)

    End Sub

    Private Sub DonorsDataGridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    Private Sub DataGridViewTextBoxColumn2_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Validate()
        Me.DonorsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
    End Sub
End Class
End Namespace
