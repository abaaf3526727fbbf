' Lets the user list, edit, save, delete and copy records of issued items for the current fiscal
' year in a grid, with combo columns for year, district, facility type and facility name. Loading
' fills the dataset tables, reads the current fiscal year to filter the issued records and offer
' its two calendar years, and disables the active MDI child until this form closes. Grid events
' check months against the fiscal year, narrow the facility list by the row's district and type,
' and write changes through the table adapter manager. Clicked row values go into forms5_
' variables that the grid's save and details buttons read, and a copy/paste button pair duplicates
' detail rows between issued records with a direct SQL insert.
Namespace VELLENO
Public Class Form5

    ''' <summary>
    ''' Id and number of the row taken by Button2; they stay zero until a row is copied, which
    ''' Button3 checks before pasting.
    ''' </summary>
    Dim copiedid As Integer
    Dim copiedhfno As String
    ''' <summary>
    ''' MDI child disabled in Load and re-enabled on close; it stays Nothing if Load did not reach
    ''' the assignment, and FormClosed then does nothing.
    ''' </summary>
    Dim disabledform As Form
    Private Sub Form5_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim currentform As Form
        ' This undoes the disabling done in Form5_Load. It re-enables the form that was disabled
        ' there.
        If disabledform Is Nothing Then Exit Sub
        currentform = disabledform
        ' Only the form's direct controls are toggled; nested controls follow the Enabled state of
        ' their container.
        For i As Integer = 0 To currentform.Controls.Count - 1
            currentform.Controls(i).Enabled = True
        Next
    End Sub
    Private Sub Form5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Fills the lookup tables that the form's bound controls draw their lists from.
        Me.CurrentDistrict1TableAdapter.Fill(Me.HsDataSet.currentDistrict1)
        Me.HealthFacilityDetails3TableAdapter.Fill(Me.HsDataSet.healthFacilityDetails3)
        Me.DistrictTableAdapter.Fill(Me.HsDataSet.district)
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)

        Dim fiscal As New fiscalyearBLL
        Dim currentfiscal As New hsDataSet.fiscalYear3DataTable
        Dim currentfiscalrow As hsDataSet.fiscalYear3Row = currentfiscal.NewfiscalYear3Row
        ' currentfiscalyear returns a table whose first row holds the current fiscal year; an
        ' empty result makes Rows(0) throw and stops the load.
        currentfiscal = fiscal.currentfiscalyear()
        Dim str As String = CStr(currentfiscal.Rows(0).Item("year"))
        Dim year1, year2 As String
        ' Loads only the issued records whose fiscal year matches this string.
        Me.ItemIssuedTableAdapter.Fill(Me.HsDataSet.itemIssued, str)
        Me.HealthFacilityTypeTableAdapter.Fill(Me.HsDataSet.healthFacilityType)

        ' The two calendar years come from the first two characters and from the fourth and fifth,
        ' so a value such as 77/78 gives 2077 and 2078; the string needs at least five characters
        ' or Substring throws.
        year1 = "20" + str.Substring(0, 2)
        year2 = "20" + str.Substring(3, 2)
        ' The year column offers only these two years, which CellValidating later compares
        ' against.
        DataGridViewTextBoxColumn3.Items.Add(year1)
        DataGridViewTextBoxColumn3.Items.Add(year2)
        Dim i As Integer
        Label4.Text = str
        Dim currentform As Form
        ' This disables the controls of whichever MDI child is active while this form loads.
        ' FormClosed re-enables the same form, which is kept in disabledform.
        currentform = LIMS.ActiveMdiChild
        disabledform = currentform
        For i = 0 To currentform.Controls.Count - 1
            currentform.Controls(i).Enabled = False

        Next
    End Sub

    Private Sub ItemIssuedBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemIssuedBindingNavigatorSaveItem.Click
        Try

            ' Validate commits the cell being edited, EndEdit pushes the current row into the
            ' dataset, and UpdateAll then writes all pending inserts, updates and deletes.
            Me.Validate()
            Me.ItemIssuedBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)

        End Try
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ItemIssuedDataGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemIssuedDataGridView.CellClick
        Dim dg1 As DataGridView = CType(sender, DataGridView)
        If e.ColumnIndex < 0 Then Exit Sub
    End Sub
    Private Sub ItemIssuedDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ItemIssuedDataGridView.CellValidating
        Try
            Dim selecteddistrict As String
            Dim selectedhfType As String
            If (ItemIssuedDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn10") Then
                selecteddistrict = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(7).Value.ToString
                selectedhfType = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(8).Value.ToString
                If (selecteddistrict = "") Then

                ElseIf (selecteddistrict = "") Then

                End If

            End If
            ' Months are checked against the row's year: with year1 2077, months below 4 are
            ' refused, and with year2 2078, months above 3 are refused, so a fiscal year covers
            ' months 4 to 12 of its first year and 1 to 3 of its second.
            If (ItemIssuedDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4") Then
                Dim fiscal As New fiscalyearBLL
                Dim currentfiscal As New hsDataSet.fiscalYear3DataTable
                Dim currentfiscalrow As hsDataSet.fiscalYear3Row = currentfiscal.NewfiscalYear3Row
                currentfiscal = fiscal.currentfiscalyear()
                Dim str As String = CStr(currentfiscal.Rows(0).Item("year"))
                Dim year1, year2 As String
                year1 = "20" + str.Substring(0, 2)
                year2 = "20" + str.Substring(3, 2)
                Dim selectedyear As String
                ' Column 2 holds the year and a blank year skips the check; non-numeric text
                ' throws, and the empty Catch then accepts the edit.
                selectedyear = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString
                If (selectedyear = "") Then
                Else

                    Dim year As Integer
                    year = CInt(CDbl(selectedyear))

                    If (CDbl(year1) = year) Then
                        If (ItemIssuedDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4") Then
                            If (CDbl(e.FormattedValue.ToString) < 4) Then
                                MessageBox.Show("The month must be greater then 03 (Ashad)")
                                ' Cancelling keeps the focus in the cell until a valid month is
                                ' entered.
                                e.Cancel = True
                            Else

                                ' Do not set e.Cancel  this will allow the EndEdit or leave the Cell
                            End If
                        End If
                    End If
                    If (CDbl(year2) = year) Then
                        If (ItemIssuedDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4") Then
                            If (CDbl(e.FormattedValue.ToString) > 3) Then
                                MessageBox.Show("The month must be less then 04 (Shrawan)")
                                e.Cancel = True
                            Else

                                ' Do not set e.Cancel  this will allow the EndEdit or leave the Cell
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub


    Private Sub ItemIssuedDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles ItemIssuedDataGridView.DataError

    End Sub

    Private Sub ItemIssuedDataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemIssuedDataGridView.CellContentClick
        ' The new-row placeholder has no saved values, so clicks on it are ignored.
        If Me.ItemIssuedDataGridView.Rows(e.RowIndex).IsNewRow Then Exit Sub
        ' Every click copies the row's values into the forms5_ variables before any column check;
        ' DBNull cells become empty strings, which the save checks below treat as missing.
        forms5_id = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString
        forms5_hfno = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString
        forms5_selectedyearstr = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString
        forms5_selectedmonthstr = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(3).Value.ToString
        forms5_day = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(4).Value.ToString
        forms5_district = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(7).Value.ToString
        forms5_hftype = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(8).Value.ToString
        forms5_hfname = Me.ItemIssuedDataGridView.Rows(e.RowIndex).Cells(9).Value.ToString

        Dim dg1 As DataGridView = CType(sender, DataGridView)
        If dg1.Columns(e.ColumnIndex).Name = "details" Then
            ' A negative id marks a row that exists only in the dataset and has not yet been
            ' saved.
            If CDbl(forms5_id) < 0 Then
                MessageBox.Show("Please save the Data")
            Else
                ' The details form opens as an MDI child of LIMS.
                Dim newdetails As New issueddetails
                newdetails.MdiParent = LIMS
                newdetails.Show()
            End If
        End If
        If dg1.Columns(e.ColumnIndex).Name = "savebtn" Then
            ' Fields are checked in grid order and only the first blank one is reported.
            If forms5_hfno = "" Then
                MessageBox.Show("Please select the Hafa Number")
            ElseIf forms5_selectedyearstr = "" Then
                MessageBox.Show("Please select the Year")
            ElseIf forms5_selectedmonthstr = "" Then
                MessageBox.Show("Please select the Month")
            ElseIf forms5_day = "" Then
                MessageBox.Show("Please select the Day")
            ElseIf forms5_district = "" Then
                MessageBox.Show("Please select the District")

            ElseIf forms5_hftype = "" Then
                MessageBox.Show("Please select the Health Facility Type")
            ElseIf forms5_hfname = "" Then
                MessageBox.Show("Please select the Health Facility Name")
            Else
                Try

                    Me.Validate()
                    Me.ItemIssuedBindingSource.EndEdit()
                    Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

                Catch ex As SqlClient.SqlException When ex.Number = 2627

                    ' SQL Server error 2627 is a primary key or unique constraint violation,
                    ' reported here as a duplicate number.
                    MsgBox("Duplicate HAFA Number", MsgBoxStyle.Critical, "ERROR")
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")

                End Try
            End If
        End If

    End Sub

    Private Sub ItemIssuedDataGridView_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ItemIssuedDataGridView.DefaultValuesNeeded
        Dim fiscal As New fiscalyearBLL
        Dim currentfiscal As New hsDataSet.fiscalYear3DataTable
        Dim currentfiscalrow As hsDataSet.fiscalYear3Row = currentfiscal.NewfiscalYear3Row
        currentfiscal = fiscal.currentfiscalyear()
        Dim str As String = CStr(currentfiscal.Rows(0).Item("year"))
        ' Each new grid row starts with the current fiscal year, so it is saved under the same
        ' year the grid is filtered by.
        e.Row.Cells.Item("fiscalyear").Value = str
    End Sub

    Private Sub ItemIssuedDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles ItemIssuedDataGridView.EditingControlShowing

        ' This sets the class-level i, not the local declared in Load.
        i = Me.ItemIssuedDataGridView.CurrentRow.Index
        ' Column 8 is the facility type combo and column 9 the facility name combo; the grid
        ' reuses one editing control, so each handler is removed before being added to keep it
        ' attached only once.
        If (ItemIssuedDataGridView.CurrentCell.ColumnIndex = 8) Then
            Dim ctlCombo1 As ComboBox = TryCast(e.Control, ComboBox)

            If ctlCombo1 IsNot Nothing Then
                'Remove an existing event-handler, if present, to avoid 
                'adding multiple handlers when the editing control is reused.
                RemoveHandler ctlCombo1.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged

                'Add the event handler. 
                AddHandler ctlCombo1.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                RemoveHandler ctlCombo1.LostFocus, AddressOf ComboBox_LostFocus
                RemoveHandler ctlCombo1.TextChanged, AddressOf ComboBox_TextChanged
                RemoveHandler ctlCombo1.DropDownClosed, AddressOf ComboBox_DropDownClosed
                AddHandler ctlCombo1.LostFocus, AddressOf ComboBox_LostFocus
                AddHandler ctlCombo1.TextChanged, AddressOf ComboBox_TextChanged
                AddHandler ctlCombo1.DropDownClosed, AddressOf ComboBox_DropDownClosed


            End If
        End If

        If (ItemIssuedDataGridView.CurrentCell.ColumnIndex = 9) Then
            Dim ctlCombo2 As ComboBox = TryCast(e.Control, ComboBox)

            If ctlCombo2 IsNot Nothing Then

                ' On the name combo, GotFocus narrows the list to the row's district and type,
                ' LostFocus restores the full list, and DropDownClosed moves editing on to column
                ' 10.
                RemoveHandler ctlCombo2.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                RemoveHandler ctlCombo2.LostFocus, AddressOf ComboBox1_LostFocus
                RemoveHandler ctlCombo2.GotFocus, AddressOf ComboBox1_GotFocus
                AddHandler ctlCombo2.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                AddHandler ctlCombo2.LostFocus, AddressOf ComboBox1_LostFocus
                AddHandler ctlCombo2.GotFocus, AddressOf ComboBox1_GotFocus
            End If
        End If

    End Sub
    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub ComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub ComboBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub ComboBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)

        Dim ColumnIndex As Integer = 10
        ' BeginInvoke queues EditColumn to run after this event returns, so the current cell is
        ' not changed while the combo is still closing.
        Me.ItemIssuedDataGridView.BeginInvoke(New SetColumnIndex(AddressOf EditColumn), ColumnIndex)
    End Sub
    Private Sub ComboBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Refilling without a filter brings back every facility, so rows whose district or type
        ' differ can still show their names.
        HealthFacilityDetails3TableAdapter.Fill(HsDataSet.healthFacilityDetails3)
    End Sub
    Private Sub ComboBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim clickedcell As Integer
        Dim selecteddistrict As String
        Dim selectedhfType As String
        clickedcell = ItemIssuedDataGridView.CurrentCell.RowIndex
        selecteddistrict = Me.ItemIssuedDataGridView.Rows(clickedcell).Cells(7).Value.ToString
        selectedhfType = Me.ItemIssuedDataGridView.Rows(clickedcell).Cells(8).Value.ToString
        ' With either cell blank the list is not narrowed.
        If (selecteddistrict = "" Or selectedhfType = "") Then
            Exit Sub

        Else

            Try
                ' The cells hold numeric district and type ids; FillBy replaces the table's
                ' contents with only the matching facilities.
                Me.HealthFacilityDetails3TableAdapter.FillBy(Me.HsDataSet.healthFacilityDetails3, CInt(selecteddistrict), CInt(selectedhfType)) 'Filling the healthfacilityname table adapater
            Catch ex As Exception
                MessageBox.Show(ex.Message)

            End Try
        End If
    End Sub

    Dim fMouseFlag As Boolean = False
    ''' <summary>
    ''' Removing rows saves at once, so a delete from the grid reaches the database without pressing
    ''' Save.
    ''' </summary>
    Private Sub ItemIssuedDataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles ItemIssuedDataGridView.RowsRemoved
        Try
            Me.Validate()
            Me.ItemIssuedBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

        Catch ex As SqlClient.SqlException When ex.Number = 547

            ' Error 547 is a constraint conflict, raised here when detail rows still reference the
            ' issued record being deleted.
            MessageBox.Show("First Delete all the items from Commodities Issued Details" + vbLf + ex.Message.ToString)
        Catch sqlEX As System.Data.SqlClient.SqlException
            MessageBox.Show(sqlEX.Message.ToString)
        Catch exc As Exception
            MessageBox.Show(exc.Message.ToString)

        End Try
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' With several selected rows the last one wins; with none, the previous copy is kept.
        For Each dgv1 As DataGridViewRow In ItemIssuedDataGridView.SelectedRows

            copiedid = dgv1.Cells(0).Value
            copiedhfno = dgv1.Cells(1).Value

        Next

    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim itemissuedid As Integer
        Dim con1 As New SqlClient.SqlConnection
        con1.ConnectionString = My.Settings.hsConnectionString

        Try
            ' The last selected row becomes the paste target; with none selected itemissuedid
            ' stays 0 and the guard below stops.
            For Each dgv2 As DataGridViewRow In ItemIssuedDataGridView.SelectedRows

                itemissuedid = dgv2.Cells(0).Value.ToString

            Next
            If itemissuedid = 0 OrElse copiedid = 0 Then
                MessageBox.Show("Please copy a row and select the row to paste into")
                Exit Sub
            End If
            Dim cmd As SqlClient.SqlCommand
            Dim sql As String
            ' Copies every detail row of the copied record into the target, keeping all listed
            ' columns but replacing itemIssuedId with the target id; existing details of the
            ' target are left in place.
            sql = "insert into itemIssuedDetails (itemIssuedId,itemId,stockBookNo,stockRefNo,specification,issueQuantity,unit,unitRate,receivedDate,remark,itemname)(select @itemIssuedId as itemIssuedId,itemId,stockBookNo,stockRefNo,specification,issueQuantity,unit,unitRate,receivedDate,remark,itemname from itemIssuedDetails  where itemIssuedId =@itemReceivedId)"
            cmd = New SqlClient.SqlCommand(sql, con1)
            cmd.Parameters.AddWithValue("@itemIssuedId", itemissuedid)
            cmd.Parameters.AddWithValue("@itemReceivedId", copiedid)
            Try
                con1.Open()
                cmd.ExecuteNonQuery()
                MsgBox("Copy Successfully", MsgBoxStyle.Information)

            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            Finally
                ' Finally closes the connection whether or not the insert succeeded.
                con1.Close()
            End Try

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
    End Sub

    Private Sub ItemIssuedDataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ItemIssuedDataGridView.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            ' Enter is turned into Tab so it moves to the next cell instead of the next row.
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Private Sub ItemIssuedDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemIssuedDataGridView.CellEndEdit
    End Sub
    ''' <summary>
    ''' Delegate with the signature of EditColumn, so it can be queued through BeginInvoke.
    ''' </summary>
    Public Delegate Sub SetColumnIndex(ByVal i As Integer)
    Private Sub EditColumn(ByVal columnIndex As Integer)
        ' Moves to the given column in the current row and opens its editor with the text
        ' selected.
        ItemIssuedDataGridView.CurrentCell = ItemIssuedDataGridView.CurrentRow.Cells(columnIndex)
        ItemIssuedDataGridView.BeginEdit(True)
    End Sub

    ''' <summary>
    ''' Holds the row index set in EditingControlShowing.
    ''' </summary>
    Dim i As Integer
    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click

        Try
            ' Only the current row is checked for the new-row placeholder; every selected row is
            ' then removed, and each removal fires RowsRemoved, which saves to the database.
            If Not Me.ItemIssuedDataGridView.CurrentRow.IsNewRow Then
                Dim response As DialogResult = MessageBox.Show("Are you sure you want to delete this row?", "Delete row?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If response = DialogResult.Yes Then
                    For Each dgv2 As DataGridViewRow In ItemIssuedDataGridView.SelectedRows
                        Me.ItemIssuedDataGridView.Rows.Remove(dgv2)

                    Next

                End If
            End If
        Catch exc As Exception
            MessageBox.Show(exc.Message)
        End Try
    End Sub
End Class
End Namespace
