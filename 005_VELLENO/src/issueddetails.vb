' Displays and edits the item rows of one issue record in a grid, along with a position-details
' record for the same issue. Most cell changes, row removals, the report button and closing the
' form save through TableAdapterManager.UpdateAll. Load reads the current fiscal year and the
' shared forms5_ values, fills the lookup and header tables, creates a blank position row when the
' scalar query returns 0, and starts editing the first row. Load also disables the controls of the
' active MDI child, and FormClosed enables them again. Keyboard entry is steered across the grid:
' Enter becomes Tab, CellEndEdit and SelectionChanged redirect the downward move to the next
' column, and the combo columns open their drop-down and then jump ahead through BeginInvoke.
Imports System.Windows.Forms
Namespace VELLENO
Public Class issueddetails
    ''' <summary>
    ''' The last cell whose edit ended. SelectionChanged reads it and then clears it, so only the
    ''' first selection change after an edit can be redirected.
    ''' </summary>
    Dim cellEndEdit As DataGridViewCell
    ''' <summary>
    ''' Set to the current row index each time an editing control is shown.
    ''' </summary>
    Public i As Integer
    ''' <summary>
    ''' The child form whose controls Load disabled, re-enabled when this form closes.
    ''' </summary>
    Private disabledChild As Form = Nothing

    ''' <summary>
    ''' These signatures let EditColumn and EditCell be posted with BeginInvoke.
    ''' </summary>
    Public Delegate Sub SetColumnIndex(ByVal i As Integer)
    Public Delegate Sub SetColumnIndex1(ByVal i As Integer, ByVal j As Integer)

    ''' <summary>
    ''' Saves the position details before touching the MDI child. A failed save shows its message
    ''' and does not stop the form from closing or the controls from being re-enabled.
    ''' </summary>
    Private Sub issueddetails_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Me.Validate()
            Me.ItemIssuedPositionDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

        Try
            ' This re-enables the controls disabled in Load. If Load disabled none, nothing is
            ' re-enabled.
            Dim mychildform As Form = disabledChild
            For j As Integer = 0 To mychildform.Controls.Count - 1
                mychildform.Controls(j).Enabled = True
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Order matters here: the fiscal year is read first because three fills take it, and issueId
    ''' must be known before the item fill, the position query and the first-cell edit.
    ''' </summary>
    Private Sub issueddetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.UnitrateTableAdapter.Fill(Me.HsDataSet.unitrate)

        Dim id As Integer
        Dim fy As New fiscalyearBLL
        Dim fiscalDt As New hsDataSet.fiscalYear3DataTable
        Dim fiscalRow As hsDataSet.fiscalYear3Row = fiscalDt.NewfiscalYear3Row
        fiscalDt = fy.currentfiscalyear
        ' An empty result from currentfiscalyear makes Rows(0) throw here. This line is outside
        ' every Try, so the rest of Load does not run.
        Dim fiscalYear = fiscalDt.Rows(0).Item("year")

        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, fiscalYear)
        Me.GroupDetails2TableAdapter.Fill(Me.HsDataSet.groupDetails2, fiscalYear)
        Me.GroupDetails1TableAdapter.Fill(Me.HsDataSet.groupDetails1)
        'form header details
        Me.HealthFacilityDetailsTableAdapter.Fill(Me.HsDataSet.healthFacilityDetails)
        Me.HealthFacilityTypeTableAdapter.Fill(Me.HsDataSet.healthFacilityType)
        Me.DistrictTableAdapter.Fill(Me.HsDataSet.district)
        ' Columns 4 and 8 are centred, and columns 5, 7 and 9 are right-aligned. These are lookups
        ' by column name, not by grid index.
        ItemIssuedDetailsDataGridView.Columns("DataGridViewTextBoxColumn4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ItemIssuedDetailsDataGridView.Columns("DataGridViewTextBoxColumn5").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemIssuedDetailsDataGridView.Columns("DataGridViewTextBoxColumn7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemIssuedDetailsDataGridView.Columns("DataGridViewTextBoxColumn8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ItemIssuedDetailsDataGridView.Columns("DataGridViewTextBoxColumn9").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' The header labels show the fiscal year and the forms5_ values assigned before this form
        ' opened.
        Me.Label9.Text = fiscalYear
        Me.Label10.Text = forms5_hfno
        Me.Label11.Text = forms5_selectedyearstr
        Me.Label12.Text = forms5_selectedmonthstr
        Me.Label13.Text = forms5_day
        Dim districtId1 = forms5_district
        Dim hftype1 = forms5_hftype
        Dim hfname1 = forms5_hfname
        Dim issueId As String = forms5_id


        ' Each header FillBy below replaces the full table filled above with only the rows for the
        ' chosen district, facility type or facility. Each sits in its own Try, so a failure in
        ' one still lets the others run.
        Try
            'this is for display from table as given on the form opening credential.
            Me.DistrictTableAdapter.FillBy(Me.HsDataSet.district, districtId1)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            Me.HealthFacilityTypeTableAdapter.FillBy(Me.HsDataSet.healthFacilityType, hftype1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            Me.HealthFacilityDetailsTableAdapter.FillBy(Me.HsDataSet.healthFacilityDetails, hfname1)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            Me.ItemIssuedDetailsTableAdapter.Fill(Me.HsDataSet.itemIssuedDetails, issueId)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


        ' The result is stored in an Integer, and comparing an Integer to Nothing tests for 0. So
        ' the blank row is inserted only when the query yields 0, and the fill that follows then
        ' has a row for this issue.
        id = ItemIssuedPositionDetailsTableAdapter.ScalarQuery(issueId)

        If id = Nothing Then
            ItemIssuedPositionDetailsTableAdapter.InsertQuery(issueId, "", "")
        End If

        Try
            Me.ItemIssuedPositionDetailsTableAdapter.Fill(Me.HsDataSet.itemIssuedPositionDetails, issueId)
        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try
        'formatcells setting value
        Try
            ' Cell (5,0) is specification in the first row. BeginInvoke runs EditCell after Load,
            ' so errors raised there are not caught by this Try.
            Dim columnIndex As Integer = 5
            Dim rowIndex As Integer = 0
            ' Posting the call makes it run after Load returns, once the grid can take a current
            ' cell and enter edit mode.
            Dim MyDelegate1 As New SetColumnIndex1(AddressOf EditCell)
            ItemIssuedDetailsDataGridView.BeginInvoke(MyDelegate1, New Object() {columnIndex, rowIndex})
        Catch ex As Exception

        End Try

        'disable parentform button
        Try
            ' This disables the MDI child that is active during Load. FormClosed re-enables
            ' the same child.
            Dim myactivechildform As Form = LIMS.ActiveMdiChild
            ' The reference is kept before any control is disabled, so FormClosed works on the
            ' same form even if another child becomes active later.
            disabledChild = myactivechildform
            For j As Integer = 0 To myactivechildform.Controls.Count - 1
                myactivechildform.Controls(j).Enabled = False
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clicking DataGridViewTextBoxColumn9 narrows unitrate to the rows FillBy returns for the
    ''' value in column 2 of that row; a click on any other column reloads the whole table. A
    ''' header-row click gives RowIndex -1, and the Item lookup then throws and is silently caught.
    ''' </summary>
    Private Sub ItemIssuedDetailsDataGridView_CellClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemIssuedDetailsDataGridView.CellClick
        ' download selected item, item rate 
        Dim thisrowindex As Integer = e.RowIndex
        Dim dgv As DataGridView = CType(sender, DataGridView)
        Dim itemstockrateid As Integer

        ' A negative column index is a row-header click, and it would fail the Columns lookup
        ' below.
        If e.ColumnIndex < 0 Then
            Exit Sub
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn9" Then
            Try
                itemstockrateid = Me.ItemIssuedDetailsDataGridView.Item(2, thisrowindex).Value
                Me.UnitrateTableAdapter.FillBy(Me.HsDataSet.unitrate, itemstockrateid)
            Catch ex As Exception

            End Try
        Else
            Try
                Me.UnitrateTableAdapter.Fill(Me.HsDataSet.unitrate)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub ItemIssuedDetailsDataGridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemIssuedDetailsDataGridView.CellContentClick

    End Sub

    ''' <summary>
    ''' Records the finished cell so that SelectionChanged can tell whether the grid moved down
    ''' because Enter ended this edit.
    ''' </summary>
    Private Sub ItemIssuedDetailsDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemIssuedDetailsDataGridView.CellEndEdit
        cellEndEdit = Me.ItemIssuedDetailsDataGridView(e.ColumnIndex, e.RowIndex)
    End Sub

    ''' <summary>
    ''' Only grid index 6 must be numeric. Setting Cancel keeps the user in the cell until the text
    ''' passes IsNumeric, so blank text is refused as well.
    ''' </summary>
    Private Sub ItemIssuedDetailsDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ItemIssuedDetailsDataGridView.CellValidating
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If (e.ColumnIndex = 6) Then
            If Not IsNumeric(e.FormattedValue) Then
                MessageBox.Show("Please specify the numeric value")
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Branches are chosen by column name. Columns 5, 6, 7, 9, 10 and 11 commit the binding source
    ''' and save the whole dataset at once, while column 3 fills in descriptive cells instead of
    ''' saving.
    ''' </summary>
    Private Sub ItemIssuedDetailsDataGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemIssuedDetailsDataGridView.CellValueChanged
        Dim thisrowindex As Integer = e.RowIndex
        Dim dgv As DataGridView = CType(sender, DataGridView)
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn11" Then
            Try
                Me.Validate()
                Me.ItemIssuedDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn3" Then
            Dim itemid As Integer
            Dim rownum As Integer
            Try
                ' The item id is read from e.RowIndex, but the looked-up values are written to the
                ' current cell's row. A non-numeric id, or an empty lookup result, throws and is
                ' silently caught, leaving the cells unchanged.
                itemid = ItemIssuedDetailsDataGridView.Item(2, e.RowIndex).Value.ToString
                rownum = Me.ItemIssuedDetailsDataGridView.CurrentCell.RowIndex
                Dim openingbalancems As New openingbalanceBLL
                Dim openingbaldt As New hsDataSet.openingBalance1DataTable
                Dim openingbalrow As hsDataSet.openingBalance1Row = openingbaldt.NewopeningBalance1Row
                openingbaldt = openingbalancems.findbyId(itemid)
                Dim groupdetailsms As New groupdetailsBLL
                Dim groupdetailsdt As New hsDataSet.groupDetails1DataTable
                Dim groupdetailsrow As hsDataSet.groupDetails1Row = groupdetailsdt.NewgroupDetails1Row
                ' The opening-balance row supplies the itemId, and that id is the key for the
                ' group-details lookup whose refNo becomes the item code.
                Dim itemcodeid As Integer = openingbaldt.Rows(0)("itemId")
                groupdetailsdt = groupdetailsms.findbyid(itemcodeid)
                Dim itemcodeno As String = groupdetailsdt.Rows(0)("refNo")
                Dim strbkno As String = openingbaldt.Rows(0)("stockBookNo")
                Dim unit As String = openingbaldt.Rows(0)("unit")
                Dim itemname As String = openingbaldt.Rows(0)("itemname")
                ' Each assignment raises CellValueChanged again for the cell it writes. Any of
                ' those cells whose column name matches a branch above therefore triggers a save.
                ItemIssuedDetailsDataGridView.Item(3, rownum).Value = strbkno
                ItemIssuedDetailsDataGridView.Item(4, rownum).Value = itemcodeno
                ItemIssuedDetailsDataGridView.Item(7, rownum).Value = unit
                ItemIssuedDetailsDataGridView.Item(11, rownum).Value = itemname
            Catch ex As Exception

            End Try
        End If

        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn5" Then
            Try
                Me.Validate()
                Me.ItemIssuedDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn6" Then
            Try
                Me.Validate()
                Me.ItemIssuedDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        End If
        ' The check runs after the save, so a negative balance only brings up a warning. The
        ' stored value stays as entered.
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn7" Then
            Try
                Me.Validate()
                Me.ItemIssuedDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                Dim a As Integer = 1
                ' Validate issue quantity with balance
                If a = 1 Then
                    Dim itemid As String = ItemIssuedDetailsDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString
                    Try
                        Dim openingbalancems As New openingbalanceBLL
                        Dim openingbaldt As New hsDataSet.openingBalance1DataTable
                        Dim openingbalrow As hsDataSet.openingBalance1Row = openingbaldt.NewopeningBalance1Row
                        openingbaldt = openingbalancems.findbyId(itemid)
                        Dim openingbal As String = openingbaldt.Rows(0)("openingBal")
                        Dim itemreceivedms As New itemreceiveddetailsBLL
                        Dim itemreceivedQty As String = itemreceivedms.sumbyid(itemid)
                        Dim itemdisposemsforcountQty As New itemdisposeddetailsBLL
                        Dim itemdisposeQty As String = itemdisposemsforcountQty.sumbyid(itemid)
                        Dim itemissuedqtyms As New itemissueddetailsBLL
                        Dim itemissuedQty As String = itemissuedqtyms.sumbyid(itemid)
                        Dim magfaramms As New magfaramBLL
                        Dim itemmagfaramQty As String = magfaramms.sumbyid(itemid)
                        ' The balance is opening plus received, minus disposed, issued and
                        ' magfaram. For example, 50 + 30 − (5 + 70 + 10) = −5, which shows the
                        ' warning. CInt on an empty or non-numeric sum throws and is caught with
                        ' no message.
                        Dim openingandreceived As Integer = CInt(openingbal) + CInt(itemreceivedQty)
                        Dim itemdisposedissuedmagfaramQty As Integer = CInt(itemdisposeQty) + CInt(itemissuedQty) + CInt(itemmagfaramQty)
                        Dim remainingtotal As Integer = openingandreceived - itemdisposedissuedmagfaramQty
                        If remainingtotal < 0 Then
                            MessageBox.Show("Your stock balance will be Negative! Please correct it.")
                        Else

                        End If
                    Catch ex As Exception

                    End Try
                End If

            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        End If

        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn9" Then
            Try
                Me.Validate()
                Me.ItemIssuedDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        End If
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn10" Then
            Try
                Me.Validate()
                Me.ItemIssuedDetailsBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub ItemIssuedDetailsDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles ItemIssuedDetailsDataGridView.DataError

    End Sub

    ''' <summary>
    ''' Each new grid row gets the current issue id in DataGridViewTextBoxColumn2, tying it to the
    ''' same issue that Load filtered the grid by.
    ''' </summary>
    Private Sub ItemIssuedDetailsDataGridView_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ItemIssuedDetailsDataGridView.DefaultValuesNeeded
        e.Row.Cells("DataGridViewTextBoxColumn2").Value = forms5_id
    End Sub

    ''' <summary>
    ''' The add-item form opens as another MDI child of LIMS, without maximize or minimize buttons.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim addform As New addissueddetailsitem
            addform.MaximizeBox = False
            addform.MinimizeBox = False
            addform.MdiParent = LIMS
            addform.Show()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Pending position edits are saved first. The shared issueddetails_hfno is then assigned
    ''' before Report16 is created, so it is already set when that form loads.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            Me.Validate()
            Me.ItemIssuedPositionDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try
        issueddetails_hfno = forms5_hfno
        Try
            Dim dailyreport As New Report16
            dailyreport.MdiParent = LIMS
            dailyreport.Show()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The grid reuses its editing controls, so each handler is removed before it is added. Without
    ''' this, every time the control is shown the handler would run one more time.
    ''' </summary>
    Private Sub ItemIssuedDetailsDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles ItemIssuedDetailsDataGridView.EditingControlShowing
        RemoveHandler e.Control.KeyDown, AddressOf Control_KeyDown
        AddHandler e.Control.KeyDown, AddressOf Control_KeyDown

        i = ItemIssuedDetailsDataGridView.CurrentRow.Index

        ' Column 2 is a combo: it opens on focus and moves to column 6 when its list closes.
        ' Column 8 moves to column 9 instead and reloads the full unitrate table when it loses
        ' focus.
        If ItemIssuedDetailsDataGridView.CurrentCell.ColumnIndex = 2 Then
            Dim cell As ComboBox = CType(e.Control, ComboBox)

            If Not cell Is Nothing Then
                RemoveHandler cell.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                AddHandler cell.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged

                RemoveHandler cell.DropDownClosed, AddressOf ComboBox_DropDownClosed
                AddHandler cell.DropDownClosed, AddressOf ComboBox_DropDownClosed
                RemoveHandler cell.GotFocus, AddressOf ComboBox_GotFocus
                AddHandler cell.GotFocus, AddressOf ComboBox_GotFocus
            End If
        End If
        If ItemIssuedDetailsDataGridView.CurrentCell.ColumnIndex = 8 Then
            Dim cell1 As ComboBox = CType(e.Control, ComboBox)

            If Not cell1 Is Nothing Then
                RemoveHandler cell1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged1
                AddHandler cell1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged1

                RemoveHandler cell1.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                AddHandler cell1.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                RemoveHandler cell1.LostFocus, AddressOf ComboBox1_LostFocus
                AddHandler cell1.LostFocus, AddressOf ComboBox1_LostFocus
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sending F4 opens the combo's list as soon as it gets focus, so the user can pick an item
    ''' without clicking the arrow.
    ''' </summary>
    Private Sub ComboBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        System.Windows.Forms.SendKeys.Send("{F4}")
    End Sub
    ''' <summary>
    ''' The move is posted with BeginInvoke because changing the current cell inside the combo's own
    ''' event, while its edit is still active, would interfere with that edit. Posting lets the
    ''' event finish first.
    ''' </summary>
    Private Sub ComboBox_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim MyDelegate As New SetColumnIndex(AddressOf EditColumn)
            Dim columnIndex As Integer = 6
            ItemIssuedDetailsDataGridView.BeginInvoke(MyDelegate, New Object() {columnIndex})
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Delete in an editing control removes the first selected row unless the current row is the
    ''' new row. Handled stops the key from acting on the text, and the removal raises RowsRemoved,
    ''' which saves.
    ''' </summary>
    Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Delete AndAlso ItemIssuedDetailsDataGridView.SelectedRows.Count > 0 AndAlso Not ItemIssuedDetailsDataGridView.CurrentRow.IsNewRow Then
            e.Handled = True

            Try
                ItemIssuedDetailsDataGridView.Rows.Remove(ItemIssuedDetailsDataGridView.SelectedRows(0))

            Catch ex As Exception
                MessageBox.Show(ex.Message.ToString)
            End Try

        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged1(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            Dim MyDelegate As New SetColumnIndex(AddressOf EditColumn)
            Dim columnIndex As Integer = 9
            ItemIssuedDetailsDataGridView.BeginInvoke(MyDelegate, New Object() {columnIndex})
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Loading all rates again undoes the narrowing that a click on DataGridViewTextBoxColumn9
    ''' applied in CellClick.
    ''' </summary>
    Private Sub ComboBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.UnitrateTableAdapter.Fill(Me.HsDataSet.unitrate)
    End Sub

    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Me.Close()
    End Sub

    Private Sub ReceiverNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiverNameTextBox.TextChanged

    End Sub

    Private Sub ReceiverPostTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReceiverPostTextBox.TextChanged

    End Sub

    ''' <summary>
    ''' Single quotes are doubled so that a name such as baby's cot becomes itemname LIKE '%baby''s
    ''' cot%' and stays a valid filter. An empty box gives '%%', which matches every row with a
    ''' non-null itemname.
    ''' </summary>
    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Dim itemname As String = ToolStripTextBox1.Text
        Me.ItemIssuedDetailsBindingSource.Filter = "itemname LIKE '%" & itemname.Trim.Replace("'", "''") & "%'"
    End Sub

    Private Sub ItemIssuedDetailsDataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ItemIssuedDetailsDataGridView.KeyDown
        ' Enter is turned into Tab so entry moves across cells.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
        ' In column 6, Delete writes "0" instead of clearing the cell, so the value still passes
        ' the numeric check in CellValidating.
        If ItemIssuedDetailsDataGridView.CurrentCell.ColumnIndex = 6 Then

            If e.KeyCode = Keys.Delete Then
                ItemIssuedDetailsDataGridView(ItemIssuedDetailsDataGridView.CurrentCell.ColumnIndex, ItemIssuedDetailsDataGridView.CurrentCell.RowIndex).Value = "0"

            End If
        End If
    End Sub

    ''' <summary>
    ''' Every removal is saved at once. SQL Server error 547 is a constraint conflict, raised when
    ''' other records still refer to the row, so the message asks the user to delete those items
    ''' first.
    ''' </summary>
    Private Sub ItemIssuedDetailsDataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles ItemIssuedDetailsDataGridView.RowsRemoved
        Try

            Me.Validate()
            Me.ItemIssuedDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch sqlEx As SqlClient.SqlException When sqlEx.Number = 547
            MessageBox.Show("First Delete all the items from Data/Entry Edit" & vbLf & sqlEx.Message.ToString)
        Catch sqlEx As SqlClient.SqlException
            MessageBox.Show(sqlEx.Message.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Sub


    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label24.Click

    End Sub

    ''' <summary>
    ''' Runs only when no mouse button is down, so clicking to a cell is never redirected. For
    ''' example, when an edit ends at (4,2) and Enter moves to (4,3), the current cell becomes
    ''' (5,2). When the edit was in the last column, such as (11,2) with 12 columns, the current
    ''' cell becomes (0,3).
    ''' </summary>
    Private Sub ItemIssuedDetailsDataGridView_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ItemIssuedDetailsDataGridView.SelectionChanged
        Try
            If Control.MouseButtons = MouseButtons.None Then
                ' handle tab from last column
                If cellEndEdit IsNot Nothing Then
                    ' are we on next line
                    If ItemIssuedDetailsDataGridView.CurrentCell.RowIndex = cellEndEdit.RowIndex + 1 AndAlso ItemIssuedDetailsDataGridView.CurrentCell.ColumnIndex = cellEndEdit.ColumnIndex Then

                        Dim columnIndex As Integer
                        Dim rowIndex As Integer

                        'Are we at end of row
                        If cellEndEdit.ColumnIndex >= ItemIssuedDetailsDataGridView.ColumnCount - 1 Then
                            columnIndex = 0
                            rowIndex = ItemIssuedDetailsDataGridView.CurrentCell.RowIndex
                        Else
                            columnIndex = cellEndEdit.ColumnIndex + 1
                            rowIndex = cellEndEdit.RowIndex
                        End If

                        ' Setting CurrentCell raises SelectionChanged again. In that nested call
                        ' the row test fails, so it does not redirect a second time.
                        ItemIssuedDetailsDataGridView.CurrentCell = ItemIssuedDetailsDataGridView(columnIndex, rowIndex)
                    End If
                End If
            End If


        Catch ex As Exception

        End Try

        cellEndEdit = Nothing
    End Sub


    ''' <summary>
    ''' Moves to the given column of the current row and starts editing. Passing True to BeginEdit
    ''' selects the cell's existing text, so typing replaces it.
    ''' </summary>
    Private Sub EditColumn(ByVal columnIndex As Integer)

        Me.ItemIssuedDetailsDataGridView.CurrentCell = Me.ItemIssuedDetailsDataGridView.CurrentRow.Cells(columnIndex)
        ItemIssuedDetailsDataGridView.BeginEdit(True)
    End Sub
    ''' <summary>
    ''' Same as EditColumn, but for an explicit column and row. Load uses it to start editing the
    ''' first row.
    ''' </summary>
    Private Sub EditCell(ByVal columnIndex As Integer, ByVal rowIndex As Integer)

        Me.ItemIssuedDetailsDataGridView.CurrentCell = Me.ItemIssuedDetailsDataGridView.Item(columnIndex, rowIndex)
        ItemIssuedDetailsDataGridView.BeginEdit(True)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click


    End Sub

    ''' <summary>
    ''' The confirmation defaults to No. Each removed row raises RowsRemoved, so deleting several
    ''' selected rows saves once per row.
    ''' </summary>
    Private Sub ToolStripLabel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        Try
            If Not ItemIssuedDetailsDataGridView.CurrentRow.IsNewRow Then
                Dim result As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show("Are you sure you want to delete this row?", "Delete row?", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)

                If result = System.Windows.Forms.DialogResult.Yes Then
                    For Each drv As DataGridViewRow In ItemIssuedDetailsDataGridView.SelectedRows
                        ItemIssuedDetailsDataGridView.Rows.Remove(drv)
                    Next
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
