' Shows and edits the health facility rows for one district and facility type, taken from shared
' healthfacility_* values set outside this form. Load fills the grid through the table adapter,
' then disables every top-level control of the active MDI child, which must be a healthfacility
' window. FormClosed re-enables them through the same stored reference. Edits reach the database
' through TableAdapterManager.UpdateAll from the save button, from changes in one grid column and
' from row removals, each after Validate and EndEdit.
Namespace VELLENO
Public Class Form3
    ''' <summary>
    ''' Holds the window disabled in Load, so FormClosed re-enables that same window even if another
    ''' MDI child is active by then.
    ''' </summary>
    Dim disabledform As healthfacility

    Private Sub Form3_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Re-enables the controls that Load disabled on the calling healthfacility window.
        If disabledform Is Nothing Then Exit Sub
        With disabledform
            For i As Integer = 0 To .Controls.Count - 1
                .Controls(i).Enabled = True
            Next i
        End With
    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim districtid, healthfacility_type As Integer
        districtid = healthfacility_districtid
        healthfacility_type = healthfacility_hft
        TextBox1.Text = healthfacility_districtname
        TextBox2.Text = healthfacility_typename
        Try
            ' Only rows matching both the district id and the type are loaded. A failure here is
            ' shown to the user, and Load still goes on to disable the calling window.
            Me.HealthFacilityDetails1TableAdapter.Fill(Me.HsDataSet.healthFacilityDetails1, districtid, healthfacility_type)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' CType throws InvalidCastException if the active MDI child is another form type.
        disabledform = CType(LIMS.ActiveMdiChild, healthfacility)
        With disabledform
            For i As Integer = 0 To .Controls.Count - 1
                .Controls(i).Enabled = False
            Next i
        End With
    End Sub

    Private Sub HealthFacilityDetails1BindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HealthFacilityDetails1BindingNavigatorSaveItem.Click
        ' Validate and EndEdit push the pending cell and row edit into the dataset first, so
        ' UpdateAll includes the edit in progress.
        Me.Validate()
        Me.HealthFacilityDetails1BindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub
    Private Sub HealthFacilityDetails1DataGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles HealthFacilityDetails1DataGridView.CellValueChanged
        Dim dg As DataGridView = CType(sender, DataGridView)
        ' Only this column saves at once. Edits in other columns stay in the dataset until the
        ' save button is used or a row is removed, and a failed save here is caught without any
        ' message.
        If dg.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
            Try
                Me.Validate()
                Me.HealthFacilityDetails1BindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub HealthFacilityDetails1DataGridView_DefaultValuesNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles HealthFacilityDetails1DataGridView.DefaultValuesNeeded
        Dim districtid, healthfacility_type As Integer
        districtid = healthfacility_districtid
        healthfacility_type = healthfacility_hft

        ' New rows get the same district id and type the grid was filled with, so they match the
        ' Fill filter.
        e.Row.Cells("DataGridViewTextBoxColumn2").Value = districtid
        e.Row.Cells("DataGridViewTextBoxColumn3").Value = healthfacility_type
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    
    Private Sub DataGridViewTextBoxColumn4_Disposed(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub HealthFacilityDetails1DataGridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles HealthFacilityDetails1DataGridView.CellContentClick

    End Sub

    ''' <summary>
    ''' Removed rows are written to the database at once, and any error is dropped without notice.
    ''' </summary>
    Private Sub HealthFacilityDetails1DataGridView_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles HealthFacilityDetails1DataGridView.RowsRemoved
        Try
            Me.Validate()
            Me.HealthFacilityDetails1BindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
