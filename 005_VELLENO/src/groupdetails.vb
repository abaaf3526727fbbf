' Shows and edits the items of one group in a grid bound to HsDataSet.groupDetails, and loads
' groupDetails3 for the same group id. Load takes the id and name from groupitems_id and
' groupitems_name, fills both tables, and disables every control of the active MDI child of LIMS
' until this form closes. RowValidating checks an edited row with the four Is...Good functions and
' writes it to the database at once through TableAdapterManager.UpdateAll. UserDeletingRow
' confirms each deletion, RowsRemoved saves it and restores the rows if the save fails, and
' DefaultValuesNeeded gives each new row the group id and unchecked flags.
Namespace VELLENO
Public Class groupdetails

    Public Delegate Sub SetColumnIndex(ByVal i As Integer)
    ''' <summary>
    ''' Set by RowEnter to True when the entered row is the grid's last one, for example row index 4
    ''' when RowCount is 5.
    ''' </summary>
    Dim lastrow As Boolean
    ''' <summary>
    ''' The child form whose controls Load disabled, kept so FormClosed re-enables that form even if
    ''' another child is active by then.
    ''' </summary>
    Dim callerForm As Form
    Private Sub groupdetails_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim frm As Form
        ' Undoes the disabling done in Load, on the same child form that Load disabled.
        frm = callerForm
        ' Nothing is disabled when Load never stored a form, so there is nothing to restore.
        If frm Is Nothing Then Return
        Dim ct As Integer
        For ct = 0 To frm.Controls.Count - 1
            frm.Controls(ct).Enabled = True
        Next
    End Sub

    Private Sub groupdetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CenterToScreen()
        Dim childForm As Form
        Dim currentgroupitemsid As Integer
        currentgroupitemsid = groupitems_id
        TextBox1.Text = groupitems_name
        ' Each fill has its own Try, so a failure in the first table still lets the second one
        ' load, and the form opens either way.
        Try
            Me.GroupDetailsTableAdapter.FillBy1(Me.HsDataSet.groupDetails, currentgroupitemsid)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Try
            Me.GroupDetails3TableAdapter.Fill(Me.HsDataSet.groupDetails3, currentgroupitemsid)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Dim i As Integer
        childForm = LIMS.ActiveMdiChild
        ' Stored before the controls are disabled, so FormClosed can reverse exactly this form's
        ' state.
        callerForm = childForm
        For i = 0 To childForm.Controls.Count - 1
            childForm.Controls(i).Enabled = False
        Next i
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Me.Close()


    End Sub

    Private Sub GroupDetailsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupDetailsBindingNavigatorSaveItem.Click
        Try
            ' Validate commits the cell being edited and EndEdit pushes the binding source's
            ' pending row into the dataset; without both, UpdateAll would miss the last change.
            Me.Validate()
            Me.GroupDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            ' ToString shows the full exception text, including the stack trace, not just the
            ' message.
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Private Sub GroupDetailsDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles GroupDetailsDataGridView.CellValidating

        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim itemIndex As Integer
        itemIndex = e.RowIndex
        Dim itemIdColumnIndex As Integer
        itemIdColumnIndex = e.ColumnIndex
        Dim rowcount As Integer
        rowcount = Me.GroupDetailsDataGridView.RowCount
        If lastrow = True Then
        End If

    End Sub

    
    Private Sub GroupDetailsDataGridView_DefaultValuesNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles GroupDetailsDataGridView.DefaultValuesNeeded
        Dim groupID As Integer
        groupID = groupitems_id
        ' Prefills the group id so a new row belongs to the group shown in TextBox1, and sets both
        ' check boxes to False so they start unchecked.
        e.Row.Cells("DataGridViewTextBoxColumn4").Value = groupID
        e.Row.Cells("DataGridViewCheckBoxColumn1").Value = False
        e.Row.Cells("DataGridViewCheckBoxColumn2").Value = False

    End Sub

    Private Sub GroupDetailsDataGridView_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GroupDetailsDataGridView.RowEnter
        ' RowIndex is zero-based, so index plus one equals RowCount only for the bottom row.
        If e.RowIndex + 1 = GroupDetailsDataGridView.RowCount Then
            lastrow = True
        Else
            lastrow = False
        End If
    End Sub

    Private Sub GroupDetailsDataGridView_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GroupDetailsDataGridView.RowLeave

    End Sub

    Private Sub GroupDetailsDataGridView_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles GroupDetailsDataGridView.UserDeletingRow
        ' The new-row placeholder is not stored data, so deleting it needs no confirmation.
        If Not e.Row.IsNewRow Then
            Dim result As DialogResult = MessageBox.Show("Are you sure you want to delete this row?",
                                                            "Delete row?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If result = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves the current cell to the given column of the current row and opens it for editing with
    ''' its text selected.
    ''' </summary>
    Private Sub EditColumn(ByVal columnIndex As Integer)
        GroupDetailsDataGridView.CurrentCell = GroupDetailsDataGridView.CurrentRow.Cells(columnIndex)
        GroupDetailsDataGridView.BeginEdit(True)
    End Sub

    Private Sub GroupDetailsDataGridView_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles GroupDetailsDataGridView.RowValidating

        ' If the row has been edited, save it to the database.
        If GroupDetailsDataGridView.IsCurrentRowDirty Then
            ' Validate the values in each cell before saving the
            ' changes to the underlying hsDataSet.groupDetails.

            ' Retrieve the new Item name, unit, refNo from the current row.
            Dim currentRow As DataGridViewRow = _
                GroupDetailsDataGridView.Rows(e.RowIndex)
            Dim itemName As DataGridViewCell = _
                currentRow.Cells(GroupDetailsDataGridView.Columns( _
                "DataGridViewTextBoxColumn5").Index)
            Dim itemcode As DataGridViewCell = _
       currentRow.Cells(GroupDetailsDataGridView.Columns( _
       "DataGridViewTextBoxColumn2").Index)
            Dim unit As DataGridViewCell = _
       currentRow.Cells(GroupDetailsDataGridView.Columns( _
       "DataGridViewTextBoxColumn6").Index)
            Dim refNo As DataGridViewCell = _
       currentRow.Cells(GroupDetailsDataGridView.Columns( _
       "DataGridViewTextBoxColumn7").Index)

            ' Validate the Item name, unit and refNo entered by the user;
            ' cancel the row edit if any of them fails.
            e.Cancel = Not Me.IsItemnameGood(itemName) OrElse _
               Not Me.IsItemCodeGood(itemcode) OrElse _
                   Not Me.IsUnitGood(unit) OrElse _
         Not Me.IsRefGood(refNo)

            ' Save the row if all cells in the row validate.
            If Not e.Cancel Then
                Try


                    Me.Validate()
                    Me.GroupDetailsBindingSource.EndEdit()
                    Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

                Catch ex As SqlClient.SqlException When ex.Number = 2627

                    MessageBox.Show("Duplicate Itemcode. Please use another and try again" & ex.Message.ToString)
                    e.Cancel = True
                Catch ex As SqlClient.SqlException
                    MessageBox.Show(ex.Message.ToString)
                Catch ex As Exception
                    MessageBox.Show(ex.Message.ToString)
                End Try
            End If

        End If
    End Sub

    ''' <summary>
    ''' A failing check sets error text on both the cell and its row. If an exception is caught, the
    ''' function ends without Return, so Visual Basic returns False and the row edit is cancelled.
    ''' The same holds for the three checks below.
    ''' </summary>
    Private Function IsItemnameGood(ByRef cell As DataGridViewCell) _
    As Boolean
        Try
            ' Validate an Item Name.
            If cell.Value.ToString.Length() = 0 Then
                cell.ErrorText = "Please enter an Item name"
                GroupDetailsDataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Please enter an Item name"
                Return False
            End If

            ' Return True if all validations pass.
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Function
    Private Function IsItemCodeGood(ByRef cell As DataGridViewCell) _
    As Boolean
        Try
            ' Validate a code.
            If cell.Value.ToString.Length() = 0 Then
                cell.ErrorText = "Please enter a code"
                GroupDetailsDataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Please enter a code"
                Return False
            End If

            ' Length is tested before parsing, so "1234567" fails here and "12345678" goes on to
            ' the number check.
            If Len(cell.Value.ToString) <> 8 Then
                cell.ErrorText = "Item Code must be of 8 digit"
                GroupDetailsDataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Item Code must be of 8 digit"
                Return False
            End If

            Dim nValue As String
            Dim nNumber As Integer = Nothing

            nValue = cell.Value.ToString
            ' NumberStyles.None allows digits only: "-1234567" is eight characters long but fails,
            ' and "1234 567" fails because of the space. Eight digits at most give 99,999,999,
            ' which fits in Int32, so a string that passed the length check never overflows.
            If Int32.TryParse(nValue, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, nNumber) = False Then
                cell.ErrorText = "An Item Code must be a number"
                GroupDetailsDataGridView.Rows(cell.RowIndex).ErrorText = _
                    "An ItemCode must be a number"
                Return False
            End If

            ' Return True if all validations pass.
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Function

    Private Function IsUnitGood(ByRef cell As DataGridViewCell) _
   As Boolean
        Try
            ' Validate a Unit.
            If cell.Value.ToString.Length() = 0 Then
                cell.ErrorText = "Please enter an Item Unit"
                GroupDetailsDataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Please enter an Item Unit"
                Return False
            End If

            ' Return True if all validations pass.
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Function
    Private Function IsRefGood(ByRef cell As DataGridViewCell) _
    As Boolean
        Try
            ' Validate a Reference Number: it must be 52 or 47.
            If cell.Value.ToString.Length() = 0 Then
                cell.ErrorText = "Please enter a Refrence Number"
                GroupDetailsDataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Please enter a Refrence Number"
                Return False
            End If
            ' Exact string match, so "052" or " 52" fail even though they read as 52.
            If Not (cell.Value.ToString.Equals("52") Or cell.Value.ToString.Equals("47")) Then
                cell.ErrorText = "The Refrence Number can be only 52 or 47"
                GroupDetailsDataGridView.Rows(cell.RowIndex).ErrorText = _
                    "The Refrence Number can be only 52 or 47"
                Return False
            End If

            ' Return True if all validations pass.
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try
    End Function
 
    ''' <summary>
    ''' A removal is saved at once. Any failure here is reported with its real message, and the
    ''' pending deletion is undone.
    ''' </summary>
    Private Sub GroupDetailsDataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles GroupDetailsDataGridView.RowsRemoved
        Try
            Me.Validate()
            Me.GroupDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            ' An empty filter and sort with DataViewRowState.Deleted select every row in the table
            ' marked deleted, so RejectChanges restores all pending deletions, not only the row
            ' just removed.
            For Each row As System.Data.DataRow In Me.HsDataSet.groupDetails.Select("", "", System.Data.DataViewRowState.Deleted)
                row.RejectChanges()
            Next
            MessageBox.Show("First Delete all the items related to this items" & vbCrLf & ex.Message)
        End Try
    End Sub

   
End Class
End Namespace
