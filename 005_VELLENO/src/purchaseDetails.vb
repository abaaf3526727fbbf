' Shows and edits the line items of one purchase in a data-bound grid and writes every change to
' the database as soon as it is made. Load fills the tables from the form4_ values, disables the
' active purchase form's controls and posts a call that opens cell (5, 0) for editing; FormClosed
' re-enables that form through lockedForm. CellValueChanged fills in unit and item name from the
' item id, recomputes column 8 as column 5 times column 7 and saves through
' TableAdapterManager.UpdateAll. RowsRemoved also saves, so deleting rows with the Delete key or
' the toolbar label reaches the database too. The combo, Enter-key and SelectionChanged handlers
' steer the cursor from cell to cell while the user types.
Namespace VELLENO
Public Class purchaseDetails
    ''' <summary>
    ''' The cell whose edit just ended, stored by CellEndEdit so that the next SelectionChanged can
    ''' tell a move straight down from it; SelectionChanged clears it again.
    ''' </summary>
    Private cellEndEdit As DataGridViewCell
    ''' <summary>
    ''' Index of the current row, taken each time an editing control is shown.
    ''' </summary>
    Public i As Integer
    ' The purchase form whose controls Load disabled, re-enabled when this form closes.
    Private lockedForm As Form

    Private Sub ItemPurchaseDetailsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPurchaseDetailsBindingNavigatorSaveItem.Click
        ' Validate commits the focused control, EndEdit pushes the pending row edit into
        ' HsDataSet, and only then can UpdateAll send the changes to the database.
        Me.Validate()
        Me.ItemPurchaseDetailsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub purchaseDetails_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Re-enables the purchase form that Load disabled, if any.
            Dim frm As Form = lockedForm
            ' If Load stored no form, frm is Nothing, and the exception this loop raises is
            ' swallowed by the empty Catch.
            For i As Integer = 0 To frm.Controls.Count - 1
                frm.Controls(i).Enabled = True
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub purchaseDetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' form4_dohs is converted with CInt, so a value that is not numeric throws before any
        ' table is filled.
        Dim dohsnumber As Integer = CInt(form4_dohs)
        Me.DonorsTableAdapter.FillBy(Me.HsDataSet.donors, dohsnumber)
        Dim fyearbll As New fiscalyearBLL
        Dim fyeartable As New hsDataSet.fiscalYear3DataTable
        Dim fyearrow As hsDataSet.fiscalYear3Row = fyeartable.NewfiscalYear3Row()

        ' The new table made above is replaced by the one currentfiscalyear returns, and only its
        ' first row's year is used, both for the label and to filter DataTable1.
        fyeartable = fyearbll.currentfiscalyear()
        Dim year As String = CStr(fyeartable.Rows(0).Item("year"))
        Me.Label4.Text = year
        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, year)
        Me.ItemPurchaseDetailsDataGridView.Columns("DataGridViewTextBoxColumn3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.ItemPurchaseDetailsDataGridView.Columns("DataGridViewTextBoxColumn6").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.ItemPurchaseDetailsDataGridView.Columns("DataGridViewTextBoxColumn8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.ItemPurchaseDetailsDataGridView.Columns("DataGridViewTextBoxColumn9").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.ItemPurchaseDetailsDataGridView.Columns("DataGridViewTextBoxColumn7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.TextBox1.Text = form4_dano
        Me.TextBox2.Text = form4_year
        Me.TextBox3.Text = form4_month
        Me.TextBox4.Text = form4_day
        Me.TextBox6.Text = form4_purchaseno

        Try
            ' The detail lines are filtered by form4_id, the same value DefaultValuesNeeded writes
            ' into new rows, so added lines belong to the purchase being shown.
            Me.ItemPurchaseDetailsTableAdapter.Fill(Me.HsDataSet.itemPurchaseDetails, form4_id)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            Dim columnIndex As Integer = 5
            Dim edit As New setcolumnindex1(AddressOf Me.EditCell)
            ' BeginInvoke posts EditCell(5, 0) to the message queue, so it runs after Load returns
            ' and the grid is shown; the grid cannot start an edit earlier.
            Me.ItemPurchaseDetailsDataGridView.BeginInvoke(edit, New Object() {columnIndex, 0})
        Catch ex As Exception

        End Try

        Try
            ' CType throws unless the active MDI child is a purchase form; in that case lockedForm
            ' stays Nothing and nothing is disabled.
            Dim frm As Form = CType(LIMS.ActiveMdiChild(), purchase)
            lockedForm = frm
            For i As Integer = 0 To frm.Controls.Count - 1
                frm.Controls(i).Enabled = False
            Next
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemPurchaseDetailsDataGridView.CellEndEdit
        ' Records which cell was just edited, for SelectionChanged to compare against.
        cellEndEdit = ItemPurchaseDetailsDataGridView(e.ColumnIndex, e.RowIndex)
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemPurchaseDetailsDataGridView.CellValueChanged
        Dim rowNumber As Integer = e.RowIndex
        Dim dgv As System.Windows.Forms.DataGridView
        dgv = CType(sender, System.Windows.Forms.DataGridView)
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn3" Then
            Try
                ' The item id comes from column 2, the combo column, and is looked up in the
                ' opening balance data; its first row gives the unit and the item name.
                Dim itemid As Integer = CInt(ItemPurchaseDetailsDataGridView(2, e.RowIndex).Value.ToString())

                Dim rows As Integer = ItemPurchaseDetailsDataGridView.CurrentCell.RowIndex
                Dim openBal As New openingbalanceBLL
                Dim openbaltable As New hsDataSet.openingBalance1DataTable
                Dim openbalrow As hsDataSet.openingBalance1Row = openbaltable.NewopeningBalance1Row()
                openbaltable = openBal.findbyId(itemid)
                Dim unit As String = CStr(openbaltable.Rows(0).Item("unit"))
                Dim itemname As String = CStr(openbaltable.Rows(0).Item("itemname"))
                ' The values go into the row of the current cell rather than e.RowIndex; any
                ' failure, such as an empty id or no matching row, is swallowed and the cells are
                ' left as they are.
                ItemPurchaseDetailsDataGridView(6, rows).Value = unit
                ItemPurchaseDetailsDataGridView(10, rows).Value = itemname
            Catch ex As Exception

            End Try
        End If

        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
            ' Each of these columns is saved as soon as its value changes, so edits reach the
            ' database one at a time; exceptions from UpdateAll here are not caught.
            Me.Validate()
            Me.ItemPurchaseDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn5" Then
            Me.Validate()
            Me.ItemPurchaseDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn6" Then
            Try
                ' Values are multiplied late-bound: for example 4 in column 5 and 2.5 in column 7
                ' give 10 in column 8. A blank cell makes the multiply throw, and the product is
                ' then left unchanged.
                ItemPurchaseDetailsDataGridView(8, rowNumber).Value = ItemPurchaseDetailsDataGridView(5, rowNumber).Value * ItemPurchaseDetailsDataGridView(7, rowNumber).Value
            Catch ex As Exception

            End Try

            Me.Validate()
            Me.ItemPurchaseDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn8" Then
            Try
                ' Recomputed here too, so that column 8 follows whichever of the two named columns
                ' changed.
                ItemPurchaseDetailsDataGridView(8, rowNumber).Value = ItemPurchaseDetailsDataGridView(5, rowNumber).Value * ItemPurchaseDetailsDataGridView(7, rowNumber).Value
            Catch ex As Exception

            End Try

            Me.Validate()
            Me.ItemPurchaseDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn9" Then
            Me.Validate()
            Me.ItemPurchaseDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn10" Then
            Me.Validate()
            Me.ItemPurchaseDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        End If

    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles ItemPurchaseDetailsDataGridView.DataError
        ' Handling this event suppresses the grid's default error dialog.
        ' Errors that carry an exception are reported when a value is parsed or committed.
        If e.Exception IsNot Nothing AndAlso (e.Context And (DataGridViewDataErrorContexts.Commit Or DataGridViewDataErrorContexts.Parsing)) <> 0 Then
            MessageBox.Show("Error: " & e.Exception.Message)
        End If
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_DefaultValuesNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ItemPurchaseDetailsDataGridView.DefaultValuesNeeded
        ' Every new row gets form4_id in DataGridViewTextBoxColumn2, tying it to the purchase
        ' whose lines Load filled.
        e.Row.Cells("DataGridViewTextBoxColumn2").Value = form4_id

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles ItemPurchaseDetailsDataGridView.EditingControlShowing
        ' The grid reuses its editing controls, so each handler is removed before it is added to
        ' keep one subscription per control.
        RemoveHandler e.Control.KeyDown, AddressOf Control_KeyDown
        AddHandler e.Control.KeyDown, AddressOf Control_KeyDown
        Me.i = Me.ItemPurchaseDetailsDataGridView.CurrentRow.Index
        If (Me.ItemPurchaseDetailsDataGridView.CurrentCell.ColumnIndex = 2) Then 'Desired Column
            ' CType assumes column 2 uses a combo box editor; the Nothing check covers only a null
            ' control.
            Dim cb As ComboBox = CType(e.Control, ComboBox)
            If (Not (cb Is Nothing)) Then
                RemoveHandler cb.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                AddHandler cb.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                RemoveHandler cb.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                RemoveHandler cb.GotFocus, AddressOf ComboBox_GotFocus
                AddHandler cb.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                AddHandler cb.GotFocus, AddressOf ComboBox_GotFocus
            End If
        End If

    End Sub

    Private Sub ComboBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Sending F4 opens the combo's list as soon as it gets focus, so the user can pick an item
        ' without a click.
        System.Windows.Forms.SendKeys.Send("{F4}")
    End Sub

    Private Sub Control_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            ' Delete in an editing control removes the first selected row unless the current row
            ' is the uncommitted new row; the removal raises RowsRemoved, which saves it.
            If ItemPurchaseDetailsDataGridView.SelectedRows.Count > 0 AndAlso Not ItemPurchaseDetailsDataGridView.CurrentRow.IsNewRow Then
                e.Handled = True
                Try
                    ItemPurchaseDetailsDataGridView.Rows.Remove(ItemPurchaseDetailsDataGridView.SelectedRows(0))
                Catch ex As Exception
                    MessageBox.Show(ex.Message.ToString())
                End Try
            End If
        End If

    End Sub

    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim columnIndex As Integer = 5
            Dim edit As New SetColumnIndex(AddressOf Me.EditColumn)
            ' The jump to column 5 of the current row is posted with BeginInvoke so it runs after
            ' the combo has finished closing.
            Me.ItemPurchaseDetailsDataGridView.BeginInvoke(edit, New Object() {columnIndex})
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' form4_dano is copied into form5_dano before the report form is created and shown as a
        ' maximized MDI child of LIMS.
        form5_dano = form4_dano
        Try
            Dim frmadd As Report31
            frmadd = New Report31
            frmadd.WindowState = FormWindowState.Maximized
            frmadd.MdiParent = LIMS
            frmadd.Show()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ItemPurchaseDetailsDataGridView.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Marking the key handled and sending Tab makes Enter move to the next cell in the row
            ' instead of the row below.
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_RowEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemPurchaseDetailsDataGridView.RowEnter
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles ItemPurchaseDetailsDataGridView.RowsAdded
    End Sub


    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim item As String = Me.ToolStripTextBox1.Text
        ' Single quotes are doubled so they stay literal in the filter, e.g. "it's" becomes items
        ' LIKE '%it''s%'; an empty box gives '%%'.
        Me.ItemPurchaseDetailsBindingSource.Filter = "items LIKE '%" + item.Trim.Replace("'", "''") + "%'"
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim addpurchasedetailsitemFrm As addpurchasedetailsitem
            addpurchasedetailsitemFrm = New addpurchasedetailsitem
            ' The add-item form opens as an MDI child of LIMS without maximize or minimize boxes.
            addpurchasedetailsitemFrm.MaximizeBox = False
            addpurchasedetailsitemFrm.MinimizeBox = False

            addpurchasedetailsitemFrm.MdiParent = LIMS
            addpurchasedetailsitemFrm.Show()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles ItemPurchaseDetailsDataGridView.RowsRemoved

        Try
            ' Removing a grid row deletes it from the bound table, and this save sends the
            ' deletion to the database straight away.
            Me.Validate()
            Me.ItemPurchaseDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As SqlClient.SqlException When ex.Number = 547
            MessageBox.Show("First Delete all the items from Data/Entry Edit" + vbLf + ex.Message.ToString())
        Catch ex As SqlClient.SqlException
            MessageBox.Show(ex.Message.ToString())
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString())
        End Try

    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPurchaseDetailsDataGridView.SelectionChanged
        Try
            ' The redirect is skipped while a mouse button is held, so a cell the user clicks
            ' keeps the selection.
            If Control.MouseButtons = MouseButtons.None Then

                ' A move to the cell directly below the edited one is turned into a move along the
                ' row, e.g. after editing (3, 2) the selection goes to (4, 2) instead of (3, 3).
                If cellEndEdit IsNot Nothing AndAlso ItemPurchaseDetailsDataGridView.CurrentCell.RowIndex = cellEndEdit.RowIndex + 1 AndAlso ItemPurchaseDetailsDataGridView.CurrentCell.ColumnIndex = cellEndEdit.ColumnIndex Then
                    Dim colToMove As Integer
                    Dim rowToMove As Integer
                    'If the user moves to a new row then move the cell to the begining of the row
                    If cellEndEdit.ColumnIndex >= ItemPurchaseDetailsDataGridView.ColumnCount - 1 Then
                        colToMove = 0
                        rowToMove = ItemPurchaseDetailsDataGridView.CurrentCell.RowIndex
                    Else
                        colToMove = cellEndEdit.ColumnIndex + 1
                        rowToMove = cellEndEdit.RowIndex
                    End If
                    ItemPurchaseDetailsDataGridView.CurrentCell = ItemPurchaseDetailsDataGridView(colToMove, rowToMove)
                End If
            End If
        Catch ex As Exception

        End Try
        ' Clearing the field limits the redirect to the first selection change after an edit,
        ' including the nested change that setting CurrentCell raises.
        cellEndEdit = Nothing
    End Sub

    Private Sub ItemPurchaseDetailsDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ItemPurchaseDetailsDataGridView.CellValidating
        Dim dgv As System.Windows.Forms.DataGridView = CType(sender, System.Windows.Forms.DataGridView)
        ' Columns 5 and 7 are multiplied and column 8 holds the product, so they must parse as
        ' numbers; an empty entry also fails IsNumeric, and Cancel keeps the user in the cell.
        If (e.ColumnIndex = 5 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8) Then
            If Not IsNumeric(e.FormattedValue) Then
                MessageBox.Show("Please specify the numeric value")
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        Try
            If Not ItemPurchaseDetailsDataGridView.CurrentRow.IsNewRow Then

                Dim i As DialogResult

                ' The default button is No, so pressing Enter does not delete.
                i = MessageBox.Show("Are you sure you want to delete this row?", "Delete row?", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

                If i = DialogResult.Yes Then
                    For Each row As DataGridViewRow In ItemPurchaseDetailsDataGridView.SelectedRows
                        ' Each removal raises RowsRemoved, so each selected row is saved
                        ' separately.
                        ItemPurchaseDetailsDataGridView.Rows.Remove(row)
                    Next
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Signature of EditColumn, so it can be posted through BeginInvoke.
    ''' </summary>
    Public Delegate Sub SetColumnIndex(ByVal i As Integer)

    Private Sub EditColumn(ByVal columnIndex As Integer)
        ' The column changes but the row stays the current one; BeginEdit(True) selects the cell's
        ' text so typing replaces it.
        ItemPurchaseDetailsDataGridView.CurrentCell = ItemPurchaseDetailsDataGridView.CurrentRow.Cells(columnIndex)
        ItemPurchaseDetailsDataGridView.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Signature of EditCell, used to post it from Load.
    ''' </summary>
    Public Delegate Sub setcolumnindex1(ByVal i As Integer, ByVal j As Integer)

    Private Sub EditCell(ByVal columnIndex As Integer, ByVal rowIndex As Integer)
        ' Unlike EditColumn, this moves to an explicit row as well as a column.
        ItemPurchaseDetailsDataGridView.CurrentCell = ItemPurchaseDetailsDataGridView(columnIndex, rowIndex)
        ItemPurchaseDetailsDataGridView.BeginEdit(True)
    End Sub

End Class
End Namespace
