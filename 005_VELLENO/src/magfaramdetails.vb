' Edits the detail rows and the personal-details record of one magfaram entry, keyed by forms5_id,
' and writes changes back through TableAdapterManager.UpdateAll on HsDataSet. Load fills the
' lookup tables and narrows them to the forms5_ values. It then ensures a personal-details row
' exists and disables the controls of the active Form5 child, remembering it in disabledChild so
' FormClosed can re-enable it. Most grid edits save at once from CellValueChanged or RowsRemoved.
' Focus moves are queued with BeginInvoke through the two delegates so they run after the grid's
' current event. CellEndEdit and SelectionChanged work as a pair to turn the move to the cell
' below after an edit into a move to the right.
Imports System.Data.SqlClient
Namespace VELLENO
Public Class magfaramdetails
    ''' <summary>
    ''' Signature of EditColumn, so a move to another column of the current row can be queued with
    ''' BeginInvoke and run after the current event returns.
    ''' </summary>
    Public Delegate Sub SetColumnIndex(ByVal i As Integer)
    ''' <summary>
    ''' Signature of EditCell, taking a column index then a row index, used to queue the first edit
    ''' after Load.
    ''' </summary>
    Public Delegate Sub SetColumnIndex1(ByVal i As Integer, ByVal j As Integer)
    ''' <summary>
    ''' Cell where the last edit ended; CellEndEdit sets it and SelectionChanged reads it and then
    ''' clears it, so it only ever describes the edit just before a selection change.
    ''' </summary>
    Private cellEndEdit As DataGridViewCell = Nothing
    ''' <summary>
    ''' The child form whose controls Load disabled, re-enabled when this form closes.
    ''' </summary>
    Private disabledChild As Form = Nothing
    ''' <summary>
    ''' Index of the grid's current row, refreshed whenever an editing control is shown.
    ''' </summary>
    Public i As Integer

    ''' <summary>
    ''' Validate and EndEdit push the value still being typed into the dataset first; without them
    ''' UpdateAll would miss the edit in progress.
    ''' </summary>
    Private Sub MagfaramdetailsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MagfaramdetailsBindingNavigatorSaveItem.Click
        Me.Validate()
        Me.MagfaramdetailsBindingSource.EndEdit()

        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    ''' <summary>
    ''' Saves the personal-details record once more on close, then restores the child form Load
    ''' disabled; a save error is shown but does not stop the re-enabling step.
    ''' </summary>
    Private Sub magfaramdetails_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Me.Validate()
            ' Ends the edit on the personal-details binding so typed text reaches HsDataSet before
            ' UpdateAll runs.
            Me.MagfaramPersonalDetailsBindingSource.EndEdit()

            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)


        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try
        'the form is closed so make the main form childs enabled
        Try

            ' Re-enables the child that Load disabled. If Load disabled none, nothing is re-enabled.
            Dim mdichild As Form = disabledChild
            Dim i As Integer
            For i = 0 To mdichild.Controls.Count - 1
                mdichild.Controls.Item(i).Enabled = True
            Next

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Order matters: the tables the grid and labels depend on are filled first, the
    ''' personal-details row is created if needed, and the host form is disabled last.
    ''' </summary>
    Private Sub magfaramdetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Unfiltered fills; the FillBy calls further down refill the same three tables narrowed to
        ' the selected district, facility type and facility.
        Me.HealthFacilityDetailsTableAdapter.Fill(Me.HsDataSet.healthFacilityDetails)
        Me.HealthFacilityTypeTableAdapter.Fill(Me.HsDataSet.healthFacilityType)
        Me.DistrictTableAdapter.Fill(Me.HsDataSet.district)
        Dim idNo As Integer
        Dim fyear As String
        Dim fiscalyear As New fiscalyearBLL
        Dim currentFY As New hsDataSet.fiscalYear3DataTable
        Dim currentFYrow As hsDataSet.fiscalYear3Row = currentFY.NewfiscalYear3Row

        ' Only the first row of the table returned by currentfiscalyear is used; an empty result
        ' throws at Rows(0), outside any Try, and Load stops there.
        currentFY = fiscalyear.currentfiscalyear
        fyear = currentFY.Rows(0).Item("year")



        ' DataTable1 is filled for the current fiscal year, the same value shown in Label9.
        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, fyear)
        ' Columns are found by name, so renaming a grid column in the designer makes Item throw
        ' here.
        Me.MagfaramdetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.MagfaramdetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn6").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        Me.MagfaramdetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        Me.MagfaramdetailsDataGridView.Columns.Item("DataGridViewTextBoxColumn8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Me.MagfaramdetailsDataGridView.Columns.Item("issueQuantityIssued").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        'databiding of contents
        Label9.Text = fyear ' year context
        ' The labels show the entry's facility number, selected year, month and day taken from the
        ' forms5_ variables.
        Label10.Text = forms5_hfno
        Label11.Text = forms5_selectedyearstr
        Label12.Text = forms5_selectedmonthstr
        Label13.Text = forms5_day

        ' forms5_id is also what DefaultValuesNeeded writes into new grid rows, so filled and
        ' added rows share the same id.
        Dim districtid As String = forms5_district
        Dim hftype As String = forms5_hftype
        Dim hfname As String = forms5_hfname
        Dim idmagfaram As String = forms5_id

        ' Each fill has its own Try so one failing lookup only shows a message and the remaining
        ' fills still run.
        Try
            Me.DistrictTableAdapter.FillBy(Me.HsDataSet.district, districtid)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Try
            Me.HealthFacilityTypeTableAdapter.FillBy(Me.HsDataSet.healthFacilityType, hftype)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Try
            Me.HealthFacilityDetailsTableAdapter.FillBy(Me.HsDataSet.healthFacilityDetails, hfname)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Try
            Me.MagfaramdetailsTableAdapter.Fill(Me.HsDataSet.magfaramdetails, idmagfaram)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' When ScalarQuery returns 0 for this id, a row with two empty strings is inserted before
        ' the Fill, so the personal-details binding always has a record to edit; these two calls
        ' sit outside any Try.
        idNo = MagfaramPersonalDetailsTableAdapter.ScalarQuery(idmagfaram)
        If idNo = 0 Then
            MagfaramPersonalDetailsTableAdapter.InsertQuery(idmagfaram, "", "")
        End If
        Try
            Me.MagfaramPersonalDetailsTableAdapter.Fill(Me.HsDataSet.magfaramPersonalDetails, idmagfaram)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            ' Queues EditCell(4, 0) so the form opens with column 4 of the first row in edit mode;
            ' BeginInvoke defers the call until after Load returns and the grid can take focus.
            Dim i As Integer = 4
            Dim j As Integer = 0
            Dim setcolumn As New SetColumnIndex1(AddressOf EditCell)
            MagfaramdetailsDataGridView.BeginInvoke(setcolumn, i, j)
        Catch ex As Exception

        End Try
        Try
            ' If the active MDI child of LIMS is not a Form5, CType throws before disabledChild is
            ' set, and the catch leaves nothing disabled.
            Dim mainchild As Form = CType(My.Forms.LIMS.ActiveMdiChild, Form5)
            disabledChild = mainchild
            Dim i As Integer
            ' Disables each top-level control of Form5 while this form is open; controls nested
            ' inside them follow their disabled parents.
            For i = 0 To mainchild.Controls.Count - 1
                mainchild.Controls.Item(i).Enabled = False
            Next

        Catch ex As Exception
        End Try

    End Sub


    Private Sub MagfaramdetailsDataGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MagfaramdetailsDataGridView.CellClick
        Dim DGV As DataGridView = CType(sender, DataGridView)

        If e.ColumnIndex >= 0 Then

        End If
    End Sub


    ''' <summary>
    ''' Acts by column name: the item column fills dependent cells, and the other listed columns
    ''' save the whole dataset on each value change.
    ''' </summary>
    Private Sub MagfaramdetailsDataGridView_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MagfaramdetailsDataGridView.CellValueChanged
        Dim rowI As Integer = e.RowIndex
        Dim DGV As DataGridView = CType(sender, DataGridView)
        ' The item id is read from column index 2 of the changed row and passed to
        ' openingbalanceBLL.findbyId.
        If DGV.Columns.Item(e.ColumnIndex).Name = "DataGridViewTextBoxColumn3" Then
            Try
                ' Converting the cell text to Integer throws on an empty or non-numeric value, and
                ' the silent catch then leaves the row as it is.
                Dim selection As Integer = MagfaramdetailsDataGridView.Item(2, e.RowIndex).Value.ToString()

                ' The looked-up values go to the row of CurrentCell, not to e.RowIndex.
                Dim row As Integer = MagfaramdetailsDataGridView.CurrentCell.RowIndex
                Dim openingbalBLL As New openingbalanceBLL
                Dim openingbaltable As New hsDataSet.openingBalance1DataTable
                Dim openingbalrow As hsDataSet.openingBalance1Row
                openingbalrow = openingbaltable.NewopeningBalance1Row()
                openingbaltable = openingbalBLL.findbyId(selection)

                ' Only the first matching row is used; with no match Rows(0) throws and the catch
                ' swallows it.
                Dim stock As String = openingbaltable.Rows(0).Item("stockBookNo")
                Dim unit As String = openingbaltable.Rows(0).Item("unit")

                Dim itemname As String = openingbaltable.Rows(0).Item("itemname")
                ' Stock book number goes to column index 3 and unit to column index 6.
                MagfaramdetailsDataGridView.Item(3, row).Value = stock
                MagfaramdetailsDataGridView.Item(6, row).Value = unit

            Catch ex As Exception

            End Try
        End If
        ' Columns 6, 7 and 11 save the whole dataset whenever one of their values changes, showing
        ' the full exception text if saving fails.
        If DGV.Columns.Item(e.ColumnIndex).Name = "DataGridViewTextBoxColumn6" Then
            Try
                Me.Validate()
                Me.MagfaramdetailsDataGridView.EndEdit()

                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
        End If


        If DGV.Columns.Item(e.ColumnIndex).Name = "DataGridViewTextBoxColumn7" Then
            Try
                Me.Validate()
                Me.MagfaramdetailsDataGridView.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
        End If
        ' Saves first, then warns if the item's stock would fall below zero; the new quantity is
        ' already written when the message appears.
        If DGV.Columns.Item(e.ColumnIndex).Name = "issueQuantityIssued" Then
            Try
                Me.Validate()
                Me.MagfaramdetailsDataGridView.EndEdit()

                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                'code for checking magfaram negative issue
                Dim beforeUpdate As Integer = 1

                If beforeUpdate = 1 Then
                    Try
                        Dim rcievedsum As String
                        Dim disposedsum As String
                        Dim issuedsum As String
                        Dim oldissuedsum As String
                        Dim openingBalance As String

                        Dim itemid As String
                        ' Item id comes from column index 2 of the changed row, the same cell the
                        ' item lookup uses.
                        itemid = MagfaramdetailsDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString

                        Dim openingbalBLL As New openingbalanceBLL
                        Dim openingbaltable As New hsDataSet.openingBalance1DataTable
                        Dim openingbalrow As hsDataSet.openingBalance1Row
                        openingbalrow = openingbaltable.NewopeningBalance1Row()
                        openingbaltable = openingbalBLL.findbyId(itemid)
                        openingBalance = openingbaltable.Rows(0).Item("openingBal")

                        Dim itemreceiveddetailsBLL As New itemreceiveddetailsBLL
                        rcievedsum = itemreceiveddetailsBLL.sumbyid(itemid)

                        Dim itemdisposeddetailsBLL As New itemdisposeddetailsBLL
                        disposedsum = itemdisposeddetailsBLL.sumbyid(itemid)

                        Dim itemissueddetailsBLL As New itemissueddetailsBLL
                        issuedsum = itemissueddetailsBLL.sumbyid(itemid)

                        Dim magfaramBLL As New magfaramBLL
                        oldissuedsum = magfaramBLL.sumbyid(itemid)

                        ' remaining = (opening + received) − (disposed + issued + magfaram sum).
                        ' Example: opening 10, received 5, disposed 2, issued 8, magfaram 7 gives
                        ' 15 − 17 = −2, so the warning shows. Each sum is a String; CInt throws on
                        ' an empty or non-numeric one and the inner catch skips the check
                        ' silently.
                        Dim balancetotal As Integer = CInt(openingBalance) + CInt(rcievedsum)
                        Dim issuedtotal As Integer = CInt(disposedsum) + CInt(issuedsum) + CInt(oldissuedsum)
                        Dim remainingbal As Integer = balancetotal - issuedtotal
                        If remainingbal < 0 Then
                            MessageBox.Show("Your stock balance will be Negative! Please correct it.")
                        End If
                    Catch ex As Exception
                    End Try

                End If

            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
        End If
        If DGV.Columns.Item(e.ColumnIndex).Name = "DataGridViewTextBoxColumn11" Then
            Try
                Me.Validate()
                Me.MagfaramdetailsDataGridView.EndEdit()

                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString())
            End Try
        End If
    End Sub

    ''' <summary>
    ''' New rows get forms5_id in DataGridViewTextBoxColumn2, the id the detail rows were filled
    ''' with in Load.
    ''' </summary>
    Private Sub MagfaramdetailsDataGridView_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles MagfaramdetailsDataGridView.DefaultValuesNeeded
        e.Row.Cells("DataGridViewTextBoxColumn2").Value = forms5_id
    End Sub

    Private Sub MagfaramdetailsDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles MagfaramdetailsDataGridView.EditingControlShowing
        ' The grid reuses editing controls, so KeyDown is detached before being attached to keep a
        ' single subscription per control.
        RemoveHandler e.Control.KeyDown, AddressOf Control_KeyDown
        AddHandler e.Control.KeyDown, AddressOf Control_KeyDown
        i = MagfaramdetailsDataGridView.CurrentRow.Index
        ' Column index 2 is the item selector; CType requires its editor to be a ComboBox and
        ' throws for any other editor type.
        If MagfaramdetailsDataGridView.CurrentCell.ColumnIndex = 2 Then
            Dim combo As ComboBox = CType(e.Control, ComboBox)
            If combo IsNot Nothing Then
                ' Remove an existing event-handler, if present, to avoid 
                ' adding multiple handlers when the editing control is reused.
                RemoveHandler combo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged

                ' Add the event handler. 
                AddHandler combo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                ' DropDownClosed moves editing on to column 5 and GotFocus opens the list, so
                ' picking an item leads straight to the next input.
                RemoveHandler combo.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                RemoveHandler combo.GotFocus, AddressOf ComboBox_GotFocus
                AddHandler combo.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                AddHandler combo.GotFocus, AddressOf ComboBox_GotFocus
            End If
        End If

    End Sub
    Private Sub ComboBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' F4 is the key that drops down a combo box list, so the list opens as soon as the editor
        ' gets focus.
        SendKeys.Send("{F4}")
    End Sub

    ''' <summary>
    ''' Delete inside an editor removes the first selected row only when whole rows are selected and
    ''' the current row is not the new-row placeholder; e.Handled keeps the editor from also acting
    ''' on the key. The removal raises RowsRemoved, which saves.
    ''' </summary>
    Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Delete AndAlso MagfaramdetailsDataGridView.SelectedRows.Count > 0 AndAlso Not MagfaramdetailsDataGridView.CurrentRow.IsNewRow Then
            e.Handled = True
            Try
                MagfaramdetailsDataGridView.Rows.Remove(MagfaramdetailsDataGridView.SelectedRows(0))
            Catch ex As Exception
                MessageBox.Show(ex.Message.ToString())
            End Try

        End If
    End Sub

    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            ' Queued with BeginInvoke so the move to column 5 happens after the combo has finished
            ' closing, not inside its own event.
            Dim i As Integer = 5
            Dim setcolumn As New SetColumnIndex(AddressOf EditColumn)
            MagfaramdetailsDataGridView.BeginInvoke(setcolumn, i)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Closing raises FormClosed, which saves the personal details and re-enables the Form5
    ''' controls.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Me.Close()
    End Sub



    Private Sub MagfaramdetailsDataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MagfaramdetailsDataGridView.KeyDown
        ' Enter is turned into Tab, so the current cell moves right rather than down.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")

        End If
        ' Delete in columns 5 and 7 writes "0" instead of clearing the cell, so these quantity
        ' columns keep a numeric value.
        If MagfaramdetailsDataGridView.CurrentCell.ColumnIndex = 5 Or MagfaramdetailsDataGridView.CurrentCell.ColumnIndex = 7 Then
            If e.KeyCode = Keys.Delete Then
                MagfaramdetailsDataGridView(MagfaramdetailsDataGridView.CurrentCell.ColumnIndex, MagfaramdetailsDataGridView.CurrentCell.RowIndex).Value = "0"
            End If
        End If

    End Sub

    ''' <summary>
    ''' Every row removal, whichever delete path caused it, is saved at once. SQL Server error 547
    ''' is a constraint conflict, reported with a hint to delete the dependent items first.
    ''' </summary>
    Private Sub MagfaramdetailsDataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles MagfaramdetailsDataGridView.RowsRemoved
        Try
            Me.Validate()
            Me.MagfaramdetailsDataGridView.EndEdit()

            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch sfk As SqlException When sfk.Number = 547

            MessageBox.Show("First Delete all the items from Data/Entry Edit" & vbLf & sfk.Message.ToString())

        Catch SQLex As SqlException
            MessageBox.Show(SQLex.Message.ToString())

        Catch ex As Exception

            MessageBox.Show(ex.Message.ToString())
        End Try
    End Sub


    Private Sub ReceiverNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiverNameTextBox.TextChanged

    End Sub

    Private Sub ReceiverPostTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiverPostTextBox.TextChanged

    End Sub


    ''' <summary>
    ''' Saves the personal details, copies forms5_hfno into issueddetails_hfno, and only then
    ''' creates ReportMagFaram as an MDI child of LIMS.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            Me.Validate()
            Me.MagfaramPersonalDetailsBindingSource.EndEdit()

            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)


        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try
        issueddetails_hfno = forms5_hfno
        Try
            Dim issuedreport As New ReportMagFaram
            issuedreport.MdiParent = My.Forms.LIMS
            issuedreport.Show()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Opens addmagfaramdetails as an MDI child of LIMS with maximize and minimize turned off.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim addform As New addmagfaramdetails
            addform.MaximizeBox = False
            addform.MinimizeBox = False
            addform.MdiParent = My.Forms.LIMS
            addform.Show()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MagfaramdetailsDataGridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MagfaramdetailsDataGridView.CellContentClick

    End Sub

    ''' <summary>
    ''' Only changes with no mouse button down are redirected, so clicking a cell keeps its normal
    ''' selection.
    ''' </summary>
    Private Sub MagfaramdetailsDataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MagfaramdetailsDataGridView.SelectionChanged
        Try
            If System.Windows.Forms.Control.MouseButtons = MouseButtons.None Then
                ' Did the selection change due to arrow key presses processed 
                ' by the default handler after CellEndEdit?
                If cellEndEdit IsNot Nothing Then
                    ' Was the cell where CellEndEdit occurred the last current 
                    ' cell before the selection changed?
                    If Me.MagfaramdetailsDataGridView.CurrentCell.RowIndex = cellEndEdit.RowIndex + 1 AndAlso Me.MagfaramdetailsDataGridView.CurrentCell.ColumnIndex = cellEndEdit.ColumnIndex Then
                        ' Is the current cell no longer the last column?
                        Dim targetColumnIndex, targetRowIndex As Integer
                        ' Example with 10 columns: ending an edit in column 4 of row 2 and landing
                        ' on row 3, column 4 moves back to row 2, column 5. Ending in column 9
                        ' (the last) lands on column 0 of row 3 instead.
                        If cellEndEdit.ColumnIndex >= Me.MagfaramdetailsDataGridView.ColumnCount - 1 Then
                            targetColumnIndex = 0
                            targetRowIndex = Me.MagfaramdetailsDataGridView.CurrentCell.RowIndex
                        Else
                            targetColumnIndex = cellEndEdit.ColumnIndex + 1
                            targetRowIndex = cellEndEdit.RowIndex
                        End If
                        Me.MagfaramdetailsDataGridView.CurrentCell = _
                            Me.MagfaramdetailsDataGridView(targetColumnIndex, targetRowIndex)
                    End If
                End If
            End If
        Catch ex As Exception

        End Try

        ' Cleared on every selection change, so only the move that directly follows an edit is
        ' redirected.
        cellEndEdit = Nothing
    End Sub


    Private Sub MagfaramdetailsDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MagfaramdetailsDataGridView.CellEndEdit
        ' Recorded for SelectionChanged, which runs next if the edit ended with a move to another
        ' cell.
        cellEndEdit = Me.MagfaramdetailsDataGridView(e.ColumnIndex, e.RowIndex)
    End Sub

    ''' <summary>
    ''' Columns 5 and 7 must hold numbers; setting e.Cancel keeps the editor open on the bad value
    ''' until it is corrected.
    ''' </summary>
    Private Sub MagfaramdetailsDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles MagfaramdetailsDataGridView.CellValidating
        Dim DGV As DataGridView = CType(sender, DataGridView)
        'validation of issued quantity
        If e.ColumnIndex = 5 Or e.ColumnIndex = 7 Then
            If Not IsNumeric(e.FormattedValue) Then
                MessageBox.Show("Please specify the numeric value")
                e.Cancel = True
            End If
        End If

    End Sub

    Private Sub MagfaramdetailsDataGridView_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles MagfaramdetailsDataGridView.Invalidated


    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

    End Sub

    Private Sub MagfaramdetailsDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles MagfaramdetailsDataGridView.DataError
        ' Handling this event at all stops the grid's default error dialog.
        ' Errors that carry an exception are reported when a value is parsed or committed.
        If (e.Exception IsNot Nothing) AndAlso ((e.Context And (DataGridViewDataErrorContexts.Commit Or DataGridViewDataErrorContexts.Parsing)) <> 0) Then
            MessageBox.Show("Error: " & e.Exception.Message)
        End If
    End Sub

    ''' <summary>
    ''' After a Yes (the default button is No), every selected row is removed; each removal raises
    ''' RowsRemoved, so the dataset is saved once per deleted row.
    ''' </summary>
    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        ' Confirm that the row is not the row for new records.
        Try
            If Not MagfaramdetailsDataGridView.CurrentRow.IsNewRow Then
                ' Display message box to confirm delete. 
                Dim result As DialogResult = MessageBox.Show( _
                    "Are you sure you want to delete this row?", _
                    "Delete row?", MessageBoxButtons.YesNo, _
                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                ' Determine if the user wants to delete the row. 
                If result = Windows.Forms.DialogResult.Yes Then

                    ' Delete all rows selected by the user. 
                    For Each dRow As DataGridViewRow In MagfaramdetailsDataGridView.SelectedRows
                        MagfaramdetailsDataGridView.Rows.Remove(dRow)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs through BeginInvoke from ComboBox1_DropDownClosed: moves to the given column of the
    ''' current row and starts editing with all text selected.
    ''' </summary>
    Private Sub EditColumn(ByVal columnIndex As Integer)
        MagfaramdetailsDataGridView.CurrentCell = MagfaramdetailsDataGridView.CurrentRow.Cells(columnIndex)
        MagfaramdetailsDataGridView.BeginEdit(True)
    End Sub
    ''' <summary>
    ''' Runs through BeginInvoke from Load with column 4 and row 0; an index outside the grid makes
    ''' the indexer throw.
    ''' </summary>
    Private Sub EditCell(ByVal columnIndex As Integer, ByVal rowIndex As Integer)
        MagfaramdetailsDataGridView.CurrentCell = MagfaramdetailsDataGridView(columnIndex, rowIndex)
        MagfaramdetailsDataGridView.BeginEdit(True)
    End Sub
End Class
End Namespace
