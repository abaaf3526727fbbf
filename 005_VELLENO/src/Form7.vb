' Edits the opening-balance rows of the current fiscal year in a grid bound to
' HsDataSet.openingBalance1, and writes changes back through TableAdapterManager.UpdateAll. On
' load it fills the lookup tables, reloads the rows for the year read from fiscalyearBLL, and
' disables the top-level controls of the active HS form; FormClosed turns them back on through
' disabledHS. Picking a value in column 2 copies the item id, unit and name from groupdetailsBLL
' into the row. Closing that drop-down queues EditColumn so column 5 opens for editing, and Enter
' moves the caret sideways. A row is saved when it passes RowValidating, and a delete is saved
' from RowsRemoved.
Namespace VELLENO
Public Class Form7
    ''' <summary>
    ''' Cell whose edit just ended. CellEndEdit sets it and SelectionChanged reads it and then
    ''' clears it, so it only lives from the end of an edit to the next selection change.
    ''' </summary>
    Dim cellEndEdit As DataGridViewCell
    ''' <summary>
    ''' Row index of the current row when an editing control was last shown. Button2_Click and
    ''' CellValueChanged declare their own local i, which hides this field inside them.
    ''' </summary>
    Public i As Integer
    ''' <summary>
    ''' HS form whose controls Load disabled. It stays Nothing until Load reaches that step, and
    ''' FormClosed then skips re-enabling.
    ''' </summary>
    Private disabledHS As Form


    ''' <summary>
    ''' Validate commits the focused control's pending value, and EndEdit pushes the binding
    ''' source's current edit into the DataTable before UpdateAll writes every changed table.
    ''' Without EndEdit, the row being edited would be left out of the save. Failures show the full
    ''' exception text, stack trace included.
    ''' </summary>
    Private Sub OpeningBalance1BindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpeningBalance1BindingNavigatorSaveItem.Click
        Try
            Me.Validate()
            Me.OpeningBalance1BindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Only the direct children of the stored form are re-enabled. Nested controls follow their
    ''' parent's Enabled state, so this restores the whole form.
    ''' </summary>
    Private Sub Form7_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim a As Integer
        Dim F As Form = disabledHS
        If F Is Nothing Then Exit Sub

        For a = 0 To F.Controls.Count - 1
            F.Controls(a).Enabled = True
        Next
    End Sub


    ''' <summary>
    ''' The table adapters fill the lookup tables before the grid data. The unfiltered
    ''' openingBalance1 fill is followed by FillBy for the current year.
    ''' </summary>
    Private Sub Form7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)
        Me.GroupDetails1TableAdapter.Fill(Me.HsDataSet.groupDetails1)
        Me.OpeningBalance1TableAdapter.Fill(Me.HsDataSet.openingBalance1)

        ' These are the opening balance, unit rate and stock book number columns, going by the
        ' cells RowValidating checks.
        OpeningBalance1DataGridView.Columns("DataGridViewTextBoxColumn4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        OpeningBalance1DataGridView.Columns("DataGridViewTextBoxColumn5").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        OpeningBalance1DataGridView.Columns("DataGridViewTextBoxColumn6").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


        ' The year is the "year" value of the first row that currentfiscalyear returns. The dt1
        ' and drow created first are not used for it. An empty result throws here, outside any
        ' Try, and the rest of Load is skipped.
        Dim fy As New fiscalyearBLL
        Dim dt1 As hsDataSet.fiscalYear3DataTable = New hsDataSet.fiscalYear3DataTable
        Dim drow As hsDataSet.fiscalYear3Row = dt1.NewfiscalYear3Row
        dt1 = fy.currentfiscalyear
        Dim x As String = dt1.Rows(0).Item("year")
        Label4.Text = x
        Try

            ' The adapter's fill-by query takes the year text shown in Label4.
            Me.OpeningBalance1TableAdapter.FillBy(Me.HsDataSet.openingBalance1, x)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            Dim columnIndex As Integer = 5
            Dim method As SetColumnIndex = AddressOf EditColumn
            ' BeginInvoke posts EditColumn(5) to the message queue, so it runs after Load returns
            ' and the grid has rows. The Try only covers posting the call, not errors raised
            ' inside EditColumn.
            OpeningBalance1DataGridView.BeginInvoke(method, columnIndex)
        Catch ex As Exception

        End Try


        ' The controls disabled here are turned back on in FormClosed through the HS form kept
        ' in disabledHS.
        Dim hsmenu As Form = CType(LIMS.ActiveMdiChild, HS)
        disabledHS = hsmenu
        ' Requires the active MDI child of LIMS to be an HS form when this form loads. The cast
        ' throws for any other form type, and a missing child leaves hsmenu as Nothing.
        For i1 As Integer = 0 To hsmenu.Controls.Count - 1
            hsmenu.Controls(i1).Enabled = False
        Next

    End Sub

    Private Sub OpeningBalance1DataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OpeningBalance1DataGridView.CellEndEdit
        ' Lets SelectionChanged tell whether the caret move that follows came from Enter
        ' committing this cell.
        cellEndEdit = OpeningBalance1DataGridView(e.ColumnIndex, e.RowIndex)
    End Sub
    Private Sub OpeningBalance1DataGridView_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles OpeningBalance1DataGridView.DataError


        ' Having a DataError handler suppresses the grid's default error dialog, so commit
        ' errors are reported here.
        If (e.Context And DataGridViewDataErrorContexts.Commit) = DataGridViewDataErrorContexts.Commit Then
            ' When e.Exception is Nothing, the message is just "Error:".
            MessageBox.Show("Error:" & If(e.Exception IsNot Nothing, " " & e.Exception.Message, ""))
        End If
    End Sub
    Private Sub OpeningBalance1DataGridView_DefaultValuesNeeded(ByVal sender As Object, _
  ByVal e As DataGridViewRowEventArgs) _
  Handles OpeningBalance1DataGridView.DefaultValuesNeeded
        ' The current fiscal year is queried again for each new row. It goes into
        ' DataGridViewTextBoxColumn2, so new rows carry the year that Load's FillBy selects on.
        Dim fy As New fiscalyearBLL
        Dim dt1 As hsDataSet.fiscalYear3DataTable = New hsDataSet.fiscalYear3DataTable
        Dim drow As hsDataSet.fiscalYear3Row = dt1.NewfiscalYear3Row
        dt1 = fy.currentfiscalyear
        Dim x As String = dt1.Rows(0).Item("year")

        e.Row.Cells("DataGridViewTextBoxColumn2").Value = x
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' Closing raises FormClosed, which re-enables the HS form's controls.
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim f8 As Form8 = New Form8
            ' Form8 opens as another MDI child of LIMS while this form stays open.
            f8.MdiParent = LIMS
            f8.Show()
        Catch ex As Exception

        End Try


    End Sub

    Private Sub OpeningBalance1DataGridView_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles OpeningBalance1DataGridView.EditingControlShowing

        ' The grid reuses editing controls from cell to cell. Removing each handler before adding
        ' it keeps one subscription, so a key press does not run Control_KeyDown several times.
        RemoveHandler e.Control.KeyDown, AddressOf Control_KeyDown
        AddHandler e.Control.KeyDown, AddressOf Control_KeyDown

        i = OpeningBalance1DataGridView.CurrentRow.Index

        ' Only column 2 gets the drop-down behaviour. Its combo opens on focus, and closing it
        ' jumps to column 5.
        If OpeningBalance1DataGridView.CurrentCell.ColumnIndex = 2 Then
            Dim comboBox As ComboBox
            comboBox = CType(e.Control, ComboBox)
            If Not comboBox Is Nothing Then

                RemoveHandler comboBox.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                AddHandler comboBox.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged

                RemoveHandler comboBox.DropDownClosed, AddressOf Me.ComboBox1_DropDownClosed
                AddHandler comboBox.DropDownClosed, AddressOf Me.ComboBox1_DropDownClosed
                RemoveHandler comboBox.GotFocus, AddressOf Me.ComboBox1_GotFocus
                AddHandler comboBox.GotFocus, AddressOf Me.ComboBox1_GotFocus
            End If
        End If

    End Sub

    Private Sub Control_KeyDown(ByVal sender As Object, _
ByVal e As System.Windows.Forms.KeyEventArgs)
        ' A Delete key press in an editor removes the first selected row, but only when whole rows
        ' are selected and the current row is not the new-row placeholder. e.Handled stops the
        ' editor from also deleting text. A removal done in code does not raise UserDeletingRow,
        ' so no confirmation is asked, and RowsRemoved saves the change at once.
        If e.KeyCode = Keys.Delete AndAlso OpeningBalance1DataGridView.SelectedRows.Count > 0 _
            AndAlso Not OpeningBalance1DataGridView.CurrentRow.IsNewRow Then
            e.Handled = True

            Try
                OpeningBalance1DataGridView.Rows.Remove(OpeningBalance1DataGridView.SelectedRows.Item(0))
            Catch ex As Exception
                MessageBox.Show(ex.Message.ToString)
            End Try

        End If
    End Sub

    Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        ' F4 opens a ComboBox's list, so focusing the column-2 editor drops its list open straight
        ' away.
        SendKeys.Send("{F4}")

    End Sub
    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim columnIndex As Integer = 5
            Dim method As SetColumnIndex = AddressOf EditColumn
            ' Deferring EditColumn keeps the current-cell change out of the combo's own
            ' DropDownClosed event. The grid moves on after that event has finished.
            OpeningBalance1DataGridView.BeginInvoke(method, columnIndex)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub


    Private Sub OpeningBalance1DataGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles OpeningBalance1DataGridView.CellValueChanged
        Dim i As Integer = e.RowIndex
        Dim sendergrid As DataGridView = DirectCast(sender, DataGridView)
        ' Only a change in the DataGridViewTextBoxColumn3 column triggers the lookup. The writes
        ' to columns 3, 4 and 8 below raise this event again, and this name test then ignores
        ' them.
        If sendergrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn3" Then

            Try
                ' The cell text converts to an Integer id, e.g. "12" becomes 12 and findbyid(12)
                ' is called. An empty cell, a non-numeric text or a lookup with no rows throws,
                ' and the catches below leave the row unchanged.
                Dim x As Integer = OpeningBalance1DataGridView.Item(2, e.RowIndex).Value.ToString
                Dim rownum As Integer = OpeningBalance1DataGridView.CurrentCell.RowIndex ''rownum from the gridview'

                Dim itemcode As String

                Dim gbll As New groupdetailsBLL
                Dim gdt1 As hsDataSet.groupDetails1DataTable = New hsDataSet.groupDetails1DataTable
                Dim grow1 As hsDataSet.groupDetails1Row = gdt1.NewgroupDetails1Row
                gdt1 = gbll.findbyid(x)
                itemcode = gdt1.Rows(0).Item("itemId")
                Dim unit As String = gdt1.Rows(0).Item("unit")
                Dim itemNameText As String = gdt1.Rows(0).Item("itemName")
                ' The values are read from row e.RowIndex but written to the current cell's row.
                OpeningBalance1DataGridView.Item(3, rownum).Value = itemcode
                OpeningBalance1DataGridView.Item(4, rownum).Value = unit
                OpeningBalance1DataGridView.Item(8, rownum).Value = itemNameText
            Catch ex As System.NullReferenceException

            Catch ex As System.Exception

            End Try


        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim s As String = InputBox("Enter Item Name, or part of it")
        ' The first row whose itemname contains the text is chosen; i stays -1 when nothing matches.
        Dim i As Integer = -1
        ' The search walks the binding source's view, so an active filter from ToolStripButton1
        ' limits it. The match is a case-insensitive substring test, e.g. "rice" matches "Brown
        ' Rice". Rows whose name is DBNull are skipped.
        For j As Integer = 0 To OpeningBalance1BindingSource.Count - 1
            Dim v As Object = CType(OpeningBalance1BindingSource(j), System.Data.DataRowView)("itemname")
            If Not IsDBNull(v) AndAlso v.ToString.IndexOf(s, StringComparison.OrdinalIgnoreCase) >= 0 Then
                i = j
                Exit For
            End If
        Next
        OpeningBalance1BindingSource.Position = i
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim str As String = ToolStripTextBox1.Text
        ' Single quotes are doubled for the filter syntax, so O'Brien becomes itemname LIKE
        ' '%O''Brien%'. The filter only narrows rows already loaded and does not query the
        ' database.
        OpeningBalance1BindingSource.Filter = "itemname LIKE '%" + str.Trim.Replace("'", "''") + "%'"
    End Sub

    Private Sub OpeningBalance1DataGridView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles OpeningBalance1DataGridView.KeyDown
        ' Outside edit mode, Enter is swallowed and sent as Tab, so the caret moves to the next
        ' cell instead of the next row.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")

        End If
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click

    End Sub

    Private Sub OpeningBalance1DataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles OpeningBalance1DataGridView.RowsRemoved

        ' Every row removal, whether from the Delete key, the delete label or the grid, is written
        ' to the database at once. SQL Server error 547 is a constraint conflict, so it is
        ' reported as the item still being used by other entries.
        Try
            Me.Validate()
            Me.OpeningBalance1BindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch sqlExc As SqlClient.SqlException When sqlExc.Number = 547
            MessageBox.Show("First Delete all the items from Data/Entry Edit" + vbLf + sqlExc.Message.ToString)
        Catch sqlExc As SqlClient.SqlException
            MessageBox.Show(sqlExc.Message.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)

        End Try
    End Sub


    Private Sub OpeningBalance1DataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpeningBalance1DataGridView.SelectionChanged
        Try
            ' The redirect only applies when no mouse button is held, so clicking a cell is never
            ' overridden.
            If Control.MouseButtons = MouseButtons.None Then
                ' Not in edit mode (any more).
                If cellEndEdit IsNot Nothing Then
                    ' Enter after an edit moves the caret one row down in the same column. That
                    ' move is turned sideways: after editing (3,5), landing on (3,6) moves to
                    ' (4,5). If the edit was in the last column, col stays 0 and row stays 6,
                    ' giving (0,6).
                    If OpeningBalance1DataGridView.CurrentCell.RowIndex = cellEndEdit.RowIndex + 1 AndAlso _
                       OpeningBalance1DataGridView.CurrentCell.ColumnIndex = cellEndEdit.ColumnIndex Then
                        Dim col As Integer = 0
                        Dim row As Integer = OpeningBalance1DataGridView.CurrentCell.RowIndex
                        If cellEndEdit.ColumnIndex < OpeningBalance1DataGridView.ColumnCount - 1 Then
                            col = cellEndEdit.ColumnIndex + 1
                            row = cellEndEdit.RowIndex
                        End If
                        ' The nested SelectionChanged still sees cellEndEdit, but the new cell is
                        ' no longer one row below it, so no second redirect happens. The outer
                        ' call then clears the field.
                        OpeningBalance1DataGridView.CurrentCell = OpeningBalance1DataGridView(col, row)
                        ' Careful now - this recursively triggers the SelectionChanged event again!
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ' Clear.
        cellEndEdit = Nothing
    End Sub

    Private Sub OpeningBalance1DataGridView_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles OpeningBalance1DataGridView.UserDeletingRow
        ' Give the user a chance to cancel the delete.
        If Not e.Row.IsNewRow Then
            ' Button2 (No) is the default button, so pressing Enter in the dialog keeps the row.
            Dim result As DialogResult = MessageBox.Show("Are you sure you want to delete this row?", _
                                                    "Delete row?", _
                                                    MessageBoxButtons.YesNo, _
                                                    MessageBoxIcon.Question, _
                                                    MessageBoxDefaultButton.Button2)
            If result = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        Try

            ' The confirmation depends only on the current row not being the new row. Yes removes
            ' every selected row, and each Remove raises RowsRemoved, which saves.
            If Not OpeningBalance1DataGridView.CurrentRow.IsNewRow Then
                Dim result As DialogResult = MessageBox.Show("Are you sure you want to delete this row?", _
                                                             "Delete row?", _
                                                             MessageBoxButtons.YesNo, _
                                                             MessageBoxIcon.Question, _
                                                             MessageBoxDefaultButton.Button2)
                If result = Windows.Forms.DialogResult.Yes Then
                    For Each row As DataGridViewRow In Me.OpeningBalance1DataGridView.SelectedRows
                        Me.OpeningBalance1DataGridView.Rows.Remove(row)
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub OpeningBalance1DataGridView_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles OpeningBalance1DataGridView.RowValidating
        ' Only dirty rows are checked. The required cells are item name (column 3), opening
        ' balance (column 4), stock book number (column 6) and unit rate (column 5). OrElse stops
        ' at the first failing check, so only that cell gets its error text.
        If OpeningBalance1DataGridView.IsCurrentRowDirty Then
            Dim GrdRow As DataGridViewRow = OpeningBalance1DataGridView.Rows(e.RowIndex)
            Dim cell1 As DataGridViewCell = GrdRow.Cells(OpeningBalance1DataGridView.Columns("DataGridViewTextBoxColumn3").Index)
            Dim cell3 As DataGridViewCell = GrdRow.Cells(OpeningBalance1DataGridView.Columns("DataGridViewTextBoxColumn4").Index)
            Dim cell4 As DataGridViewCell = GrdRow.Cells(OpeningBalance1DataGridView.Columns("DataGridViewTextBoxColumn6").Index)
            Dim cell5 As DataGridViewCell = GrdRow.Cells(OpeningBalance1DataGridView.Columns("DataGridViewTextBoxColumn5").Index)
            e.Cancel = (IsItemnameGood(cell1) = False OrElse IsItemnameGood(cell1) = False OrElse _
                        IsOpeningBalanceGood(cell3) = False OrElse _
                        IsStockBookNumberGood(cell4) = False OrElse IsUnitRateGood(cell5) = False)

            ' A valid row is saved as soon as it is left. Error texts are cleared only after
            ' UpdateAll succeeds. SQL Server error 2627 is a unique-key violation, and cancelling
            ' keeps the user on the row. Other errors are only shown, and the row change goes
            ' ahead.
            If Not e.Cancel Then
                Try
                    Me.Validate()
                    Me.OpeningBalance1BindingSource.EndEdit()
                    Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                    cell1.ErrorText = ""
                    cell3.ErrorText = ""
                    cell4.ErrorText = ""
                    cell5.ErrorText = ""
                    OpeningBalance1DataGridView.Rows(e.RowIndex).ErrorText = ""
                Catch sqlExc As SqlClient.SqlException When sqlExc.Number = 2627
                    MessageBox.Show("Duplicate Itemname. Please use another and try again" + sqlExc.Message.ToString)
                    e.Cancel = True
                Catch sqlExc As SqlClient.SqlException
                    MessageBox.Show(sqlExc.Message.ToString)
                Catch ex As Exception
                    MessageBox.Show(ex.Message.ToString)


                End Try
            End If
        End If

    End Sub


    ''' <summary>
    ''' Empty text counts as missing, and the message goes on both the cell and its row for the
    ''' grid's error icons. A Nothing value throws, which is shown here, and the function then
    ''' returns the Boolean default False, so validation fails.
    ''' </summary>
    Private Function IsItemnameGood(ByRef cell As DataGridViewCell) As Boolean
        Try
            If cell.Value.ToString.Length = 0 Then
                cell.ErrorText = _
                "Please enter an Item Unit"
                OpeningBalance1DataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Please enter an ItemName"

                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Same empty-text rule as IsItemnameGood, applied to the stock book number cell.
    ''' </summary>
    Private Function IsStockBookNumberGood(ByRef cell As DataGridViewCell) As Boolean
        Try


            If cell.Value.ToString.Length = 0 Then
                cell.ErrorText = _
                "Please enter a Stock Book Nuber"
                OpeningBalance1DataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Please enter a Stock Book Number"

                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Only presence is checked: any non-empty text passes here, numeric or not.
    ''' </summary>
    Private Function IsOpeningBalanceGood(ByRef cell As DataGridViewCell) As Boolean
        Try


            If cell.Value.ToString.Length = 0 Then
                cell.ErrorText = _
                "Please enter an OpeningBalance"
                OpeningBalance1DataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Please enter an OpeningBalance"

                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Same empty-text rule, applied to the unit rate cell.
    ''' </summary>
    Private Function IsUnitRateGood(ByRef cell As DataGridViewCell) As Boolean
        Try


            If cell.Value.ToString.Length = 0 Then
                cell.ErrorText = _
                "Please enter an Unit Rate"
                OpeningBalance1DataGridView.Rows(cell.RowIndex).ErrorText = _
                    "Please enter an Unit Rate"

                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Delegate shape of EditColumn, so BeginInvoke can pass the column index as its one argument.
    ''' </summary>
    Delegate Sub SetColumnIndex(ByVal i As Integer)
    Private Sub EditColumn(ByVal columnIndex As Integer)
        ' This runs later on the UI thread. It needs a current row, and it targets the given
        ' column of whichever row is current at that time. BeginEdit(True) selects the cell's
        ' text, so typing replaces it.
        Me.OpeningBalance1DataGridView.CurrentCell = Me.OpeningBalance1DataGridView.CurrentRow.Cells(columnIndex)
        Me.OpeningBalance1DataGridView.BeginEdit(True)
    End Sub

End Class
End Namespace
