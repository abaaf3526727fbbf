Namespace VELLENO
Public Class disposeddetails
    ''' <summary>
    ''' Holds the commoditydisposed form that Load disabled, so FormClosed can re-enable the same
    ''' form's controls. It stays Nothing if the cast in Load fails.
    ''' </summary>
    Private disabledForm As Form
    Private Sub disposeddetails_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try

            ' Re-enables every control on the form that Load disabled. If Load disabled none,
            ' the error is swallowed.
            Dim f As Form = disabledForm
            Dim i As Integer = 0
            ' Only the opener's top-level controls are visited, matching the loop in Load that
            ' disabled them.
            For i = 0 To f.Controls.Count - 1
                f.Controls(i).Enabled = True
            Next

        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Loads the current fiscal year and fills the lookup tables for it. It shows the disposal
    ''' header held in the shared form6_ values and loads the detail rows for form6_id. It then
    ''' queues editing of the first row and disables the opening form until this one closes.
    ''' </summary>
    Private Sub disposeddetails_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim bll_fiscalyr As New fiscalyearBLL
        Dim fiscalYear3 As New hsDataSet.fiscalYear3DataTable
        Dim rowfiscalyr As hsDataSet.fiscalYear3Row = fiscalYear3.NewfiscalYear3Row
        fiscalYear3 = bll_fiscalyr.currentfiscalyear
        ' Takes the year from the first row only. An empty fiscal-year table throws here, and no
        ' Try covers this line.
        Dim year As String = fiscalYear3.Rows(0)("year")

        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, year)
        Me.GroupDetails2TableAdapter.Fill(Me.HsDataSet.groupDetails2, year)
        Label4.Text = year
        Label8.Text = form6_disposeno
        Label9.Text = form6_year
        Label10.Text = form6_month
        Label11.Text = form6_day
        Try
            ' Detail rows are filtered by form6_id. A failed fill is only reported, and the rest
            ' of Load still runs.
            Me.ItemDisposeDetailsTableAdapter.Fill(Me.HsDataSet.itemDisposeDetails, form6_id)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Try
            Dim columnIndex As Integer = 3
            Dim rowindex As Integer = 0
            ' BeginInvoke posts EditCell to run after Load returns, once the grid is on screen, so
            ' cell (column 3, row 0) becomes current and enters edit mode. The Try covers only the
            ' posting, not the later call, which throws on the UI thread if the grid has no rows.
            Dim s As New SetColumnIndex1(AddressOf EditCell)

            ItemDisposeDetailsDataGridView.BeginInvoke(s, columnIndex, rowindex)


        Catch ex As Exception

        End Try
        ' Columns are looked up by their designer names, so renaming a column in the designer
        ' makes these lines throw.
        ItemDisposeDetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemDisposeDetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn5").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemDisposeDetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn6").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ItemDisposeDetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ItemDisposeDetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter

        Try
            ' If the active MDI child is not a commoditydisposed, CType throws before disabledForm
            ' is set. Nothing is then disabled, and FormClosed has nothing to restore.
            Dim opener As Form = CType(LIMS.ActiveMdiChild, commoditydisposed)
            disabledForm = opener
            Dim index As Integer = 0
            For index = 0 To opener.Controls.Count - 1
                opener.Controls(index).Enabled = False
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Records the last cell whose edit ended. SelectionChanged reads it once and then clears it.
    ''' </summary>
    Private cellEndEdit As DataGridViewCell
    Private Sub ItemDisposeDetailsDataGridView_CellEndEdit(ByVal sender As Object, _
      ByVal e As DataGridViewCellEventArgs) _
      Handles ItemDisposeDetailsDataGridView.CellEndEdit
        cellEndEdit = ItemDisposeDetailsDataGridView(e.ColumnIndex, e.RowIndex)
    End Sub
    Private Sub ItemDisposeDetailsDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemDisposeDetailsDataGridView.CellValueChanged
        Dim rowindex As Integer = e.RowIndex
        Dim dg As DataGridView = CType(sender, DataGridView)
        ' Each listed column saves the whole dataset as soon as it changes. Validate and EndEdit
        ' push the pending cell value into the table first. The item combo (index 2) is saved
        ' by the first check.
        If dg.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" OrElse e.ColumnIndex = 2 Then
            Try
                Me.Validate()
                Me.ItemDisposeDetailsBindingSource.EndEdit()
                ' UpdateAll writes every pending change in HsDataSet, not only the item rows, and
                ' ex.ToString shows the full stack trace.
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        End If

        If dg.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn5" Then
            Try
                Me.Validate()
                Me.ItemDisposeDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        End If

        If dg.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn6" Then
            Try
                Me.Validate()
                Me.ItemDisposeDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        End If
        If dg.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn7" Then
            Try
                Me.Validate()
                Me.ItemDisposeDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        End If
        If dg.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn8" Then
            Try
                Me.Validate()
                Me.ItemDisposeDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        End If
        If dg.Columns(e.ColumnIndex).Name = "remarks" Then
            Try
                Me.Validate()
                Me.ItemDisposeDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Each new grid row gets form6_id in DataGridViewTextBoxColumn2, so that new detail lines
    ''' belong to the disposal shown in the header.
    ''' </summary>
    Private Sub ItemDisposeDetailsDataGridView_DefaultValuesNeeded(ByVal sender As Object, ByVal e As DataGridViewRowEventArgs) Handles ItemDisposeDetailsDataGridView.DefaultValuesNeeded

        e.Row.Cells("DataGridViewTextBoxColumn2").Value = form6_id
    End Sub

    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        ' Closing raises FormClosed, which re-enables the opener's controls.
        Me.Close()
    End Sub

    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        ' Opens the add-item form as a LIMS MDI child, then closes this one, so FormClosed
        ' re-enables the opener.
        Dim frm As New adddisposeddetailsitem
        frm.MaximizeBox = False
        frm.MinimizeBox = False
        frm.MdiParent = LIMS
        frm.Show()
        Me.Close()

    End Sub

    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        ' form6_dano is set before Report17 is created, so the shared value is in place when that
        ' form loads.
        form6_dano = form6_disposeno
        Dim frm As New Report17
        frm.MdiParent = LIMS
        frm.Show()
    End Sub

    Private Sub Label15_Click(sender As System.Object, e As System.EventArgs) Handles Label15.Click

    End Sub

    Private Sub Label13_Click(sender As System.Object, e As System.EventArgs) Handles Label13.Click

    End Sub

    Private Sub Label14_Click(sender As System.Object, e As System.EventArgs) Handles Label14.Click

    End Sub

    Private Sub Label12_Click(sender As System.Object, e As System.EventArgs) Handles Label12.Click

    End Sub

    Private Sub ItemDisposeDetailsDataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles ItemDisposeDetailsDataGridView.RowsRemoved
        ' A row removal is saved at once. Any UpdateAll failure shows this fixed message instead
        ' of the exception text.
        Try
            Me.Validate()
            Me.ItemDisposeDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

        Catch ex As Exception
            MessageBox.Show("First Delete all the items from Data/Entry Edit")
        End Try
    End Sub

    Private Sub ItemDisposeDetailsDataGridView_CellContentClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemDisposeDetailsDataGridView.CellContentClick

    End Sub

    ''' <summary>
    ''' Turns the grid's move down after an edit into a move right, but only for keyboard-driven
    ''' selection. Example: an edit ends in (column 3, row 0) and Enter moves to (3, 1), so the
    ''' handler sets (4, 0). If the edit was in the last column, e.g. column 7 of 8, it goes to
    ''' column 0 of the new current row. Mouse clicks are left alone.
    ''' </summary>
    Private Sub ItemDisposeDetailsDataGridView_SelectionChanged(sender As Object, e As System.EventArgs) Handles ItemDisposeDetailsDataGridView.SelectionChanged
        Try


            If Control.MouseButtons = MouseButtons.None Then
                If Not cellEndEdit Is Nothing Then
                    If ItemDisposeDetailsDataGridView.CurrentCell.RowIndex = cellEndEdit.RowIndex + 1 _
                      AndAlso ItemDisposeDetailsDataGridView.CurrentCell.ColumnIndex = cellEndEdit.ColumnIndex _
                    Then
                        Dim columnIndex As Integer
                        Dim rowIndex As Integer
                        If cellEndEdit.ColumnIndex < ItemDisposeDetailsDataGridView.ColumnCount - 1 Then
                            columnIndex = cellEndEdit.ColumnIndex + 1
                            rowIndex = cellEndEdit.RowIndex
                        Else
                            columnIndex = 0
                            rowIndex = Me.ItemDisposeDetailsDataGridView.CurrentCell.RowIndex
                        End If
                        ' Setting CurrentCell here raises SelectionChanged again. In that nested
                        ' call the current cell is no longer one row below cellEndEdit, so no
                        ' further redirect happens.
                        ItemDisposeDetailsDataGridView.CurrentCell = ItemDisposeDetailsDataGridView(columnIndex, rowIndex)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        ' Cleared on every call, so only the first selection change after an edit is redirected.
        cellEndEdit = Nothing
    End Sub

    Private Sub ItemDisposeDetailsDataGridView_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ItemDisposeDetailsDataGridView.KeyDown
        ' Enter is swallowed and turned into Tab, so the cursor moves across rather than down.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
        ' Delete in the numeric columns 3 and 4 writes "0" instead of clearing. A blank value
        ' would fail IsNumeric in CellValidating and trap focus.
        If ItemDisposeDetailsDataGridView.CurrentCell.ColumnIndex = 3 Or ItemDisposeDetailsDataGridView.CurrentCell.ColumnIndex = 4 Then
            If e.KeyCode = Keys.Delete Then
                ItemDisposeDetailsDataGridView(ItemDisposeDetailsDataGridView.CurrentCell.ColumnIndex, ItemDisposeDetailsDataGridView.CurrentCell.RowIndex).Value = "0"

            End If
        End If

    End Sub




    Private Sub ItemDisposeDetailsDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ItemDisposeDetailsDataGridView.CellValidating
        Dim dg As DataGridView = DirectCast(sender, DataGridView)
        ' Columns 3 and 4 must hold text that IsNumeric accepts. Setting Cancel keeps the user in
        ' the cell until the value passes, and empty text is rejected.
        If e.ColumnIndex = 3 Or e.ColumnIndex = 4 Then
            If Not IsNumeric(e.FormattedValue) Then
                MessageBox.Show("Please specify the numeric value")
                e.Cancel = True
            End If
        End If

    End Sub

    Private Sub ToolStripLabel1_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripLabel1.Click
        Try
            ' The placeholder new row cannot be removed, so it is skipped. A real removal raises
            ' RowsRemoved, which saves the change.
            If Not Me.ItemDisposeDetailsDataGridView.CurrentRow.IsNewRow Then
                Me.ItemDisposeDetailsDataGridView.Rows.Remove(Me.ItemDisposeDetailsDataGridView.CurrentRow)
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Set in EditingControlShowing to the index of the row being edited.
    ''' </summary>
    Public i As Integer
    ''' <summary>
    ''' Delegate signatures used with BeginInvoke to defer EditColumn and EditCell until the current
    ''' event has finished.
    ''' </summary>
    Public Delegate Sub SetColumnIndex(ByVal i As Integer)
    Public Delegate Sub SetColumnIndex1(ByVal i As Integer, ByVal j As Integer)
    ''' <summary>
    ''' Moves to the given column within the current row. BeginEdit(True) opens the editor with its
    ''' text selected, so typing replaces it.
    ''' </summary>
    Private Sub EditColumn(ByVal columnIndex As Integer)

        ItemDisposeDetailsDataGridView.CurrentCell = ItemDisposeDetailsDataGridView.CurrentRow.Cells(columnIndex)
        ItemDisposeDetailsDataGridView.BeginEdit(True)
    End Sub

    Private Sub EditCell(ByVal columnIndex As Integer, ByVal rowIndex As Integer)

        ItemDisposeDetailsDataGridView.CurrentCell = ItemDisposeDetailsDataGridView(columnIndex, rowIndex)
        ItemDisposeDetailsDataGridView.BeginEdit(True)
    End Sub

    Private Sub ItemDisposeDetailsDataGridView_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles ItemDisposeDetailsDataGridView.EditingControlShowing
        ' The grid reuses editing controls across cells, so each handler is removed before it is
        ' added. Otherwise every cell entry would stack another copy of the handler.
        RemoveHandler e.Control.KeyDown, AddressOf Control_KeyDown
        AddHandler e.Control.KeyDown, AddressOf Control_KeyDown
        i = ItemDisposeDetailsDataGridView.CurrentRow.Index
        ' Column 2 is expected to host a combo box editor. CType throws rather than returning
        ' Nothing if the editor is some other control.
        If ItemDisposeDetailsDataGridView.CurrentCell.ColumnIndex = 2 Then
            Dim cb As ComboBox = CType(e.Control, ComboBox)

            If cb IsNot Nothing Then
                RemoveHandler cb.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                RemoveHandler cb.GotFocus, AddressOf ComboBox_GotFocus
                AddHandler cb.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                AddHandler cb.GotFocus, AddressOf ComboBox_GotFocus
            End If
        End If


    End Sub

    Private Sub ComboBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' F4 opens the combo's drop-down as soon as it gets focus, so the list is shown without a
        ' click.
        SendKeys.Send("{F4}")
    End Sub

    Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Delete inside an editor removes the first selected row, but only when whole rows are
        ' selected and the current row is not the new-row placeholder.
        If e.KeyCode = Keys.Delete AndAlso ItemDisposeDetailsDataGridView.SelectedRows.Count > 0 AndAlso Not ItemDisposeDetailsDataGridView.CurrentRow.IsNewRow Then
            e.Handled = True
            Try
                ItemDisposeDetailsDataGridView.Rows.Remove(ItemDisposeDetailsDataGridView.SelectedRows(0))
            Catch ex As Exception
                MessageBox.Show(ex.Message.ToString)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' After an item is chosen from the combo, editing moves to column 3 of the same row. The move
    ''' is deferred with BeginInvoke so the combo finishes closing and commits its value before the
    ''' current cell changes.
    ''' </summary>
    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim columnIndex As Integer = 3
            Dim s As New SetColumnIndex(AddressOf EditColumn)

            ItemDisposeDetailsDataGridView.BeginInvoke(s, columnIndex) 'that right here the invocation is going to take place

        Catch ex As Exception

        End Try


    End Sub
End Class
End Namespace
