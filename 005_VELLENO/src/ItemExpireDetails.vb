' Loads the current fiscal year and fills DataTable1 for it, then loads the expiry details that
' belong to form4_id. New grid rows default to that same id, and Save writes all pending dataset
' changes back through TableAdapterManager.
Namespace VELLENO
Public Class ItemExpireDetails

    Private Sub ItemExpireDetailsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemExpireDetailsBindingNavigatorSaveItem.Click
        ' Committing pending grid edits first makes UpdateAll include the row being edited.
        Me.Validate()
        Me.ItemExpireDetailsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub ItemExpireDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim bll As New fiscalyearBLL
        Dim table As New hsDataSet.fiscalYear3DataTable
        Dim row As hsDataSet.fiscalYear3Row
        row = table.NewfiscalYear3Row()
        table = bll.currentfiscalyear()
        Dim fi As String
        ' Expects currentfiscalyear to return at least one row.
        fi = table.Rows(0).Item("year")
        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, fi)
        Dim expireid As String
        expireid = form4_id
        Try

            ' A non-numeric form4_id fails in CInt, and the message box reports it.
            Me.ItemExpireDetailsTableAdapter.Fill(Me.HsDataSet.itemExpireDetails, CInt(expireid))
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ItemExpireDetailsDataGridView_DefaultValuesNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ItemExpireDetailsDataGridView.DefaultValuesNeeded
        ' Ties each new row to the loaded expiry id.
        e.Row.Cells("DataGridViewTextBoxColumn2").Value = form4_id

    End Sub

End Class
End Namespace
