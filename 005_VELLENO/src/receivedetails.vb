' Edits the item lines and person details of one receipt chosen on Form4, taking its input from
' shared form4_* values. Load fills the dataset tables and creates a default person-details record
' for the receipt when the scalar query returns 0. It also disables the active Form4's controls
' and queues the first cell for editing. FormClosed saves the person details and re-enables those
' controls through openerForm. Grid events chain together: picking an item fills its lookup
' columns, edits to the price columns recompute unit cost and total, and most edits, row removals
' and date changes save the whole dataset at once through TableAdapterManager.UpdateAll.
Imports System.Data.SqlClient
Namespace VELLENO
Public Class receivedetails
    ''' <summary>
    ''' Cell whose edit just ended. CellEndEdit sets it and SelectionChanged reads it and clears it;
    ''' Nothing means no move is pending.
    ''' </summary>
    Private cellEndEdit As DataGridViewCell
    ''' <summary>
    ''' Row index of the last shown editing control, recorded in EditingControlShowing.
    ''' </summary>
    Public i As Integer
    ''' <summary>
    ''' The Form4 whose controls Load disabled, or Nothing when Load found none.
    ''' </summary>
    Private openerForm As Form4

    ''' <summary>
    ''' Pending person-detail edits are saved before the opener is unlocked. A failed save only
    ''' shows the exception text, and the opener is still re-enabled below.
    ''' </summary>
    Private Sub receivedetails_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Me.Validate()
            Me.ItemReceivedPersonDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

        Dim form As Form
        ' The Form4 that Load disabled. When Load found none, nothing was disabled.
        form = openerForm
        If form Is Nothing Then Return
        Dim ii As Integer
        ' Only top-level controls are switched, the same set Load disabled; nested controls follow
        ' their parent's Enabled state.
        For ii = 0 To form.Controls.Count - 1 Step +1
            form.Controls(ii).Enabled = True
        Next

    End Sub


    ''' <summary>
    ''' Order matters here. Lookup tables and the fiscal year load before the receipt rows, and the
    ''' person-details record is created if needed before it is filled, so the bound controls have a
    ''' row to show.
    ''' </summary>
    Private Sub receivedetails_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim id As Integer = form4_dohs
        Me.DonorsTableAdapter.FillBy(Me.HsDataSet.donors, id)
        Dim fiscalyearobject As New fiscalyearBLL()
        Dim fiscalyeardatatable As New hsDataSet.fiscalYear3DataTable
        Dim fiscalyearrow As hsDataSet.fiscalYear3Row
        fiscalyearrow = fiscalyeardatatable.NewfiscalYear3Row()
        fiscalyeardatatable = fiscalyearobject.currentfiscalyear()
        Dim activefiscalyear As String
        ' Rows(0) needs currentfiscalyear to return at least one row. The year string then filters
        ' DataTable1 and groupDetails2 and is shown in Label4.
        activefiscalyear = fiscalyeardatatable.Rows(0).Item("year")
        Me.DataTable1TableAdapter.Fill(Me.HsDataSet.DataTable1, activefiscalyear)
        Label4.Text = activefiscalyear

        Me.GroupDetails2TableAdapter.Fill(Me.HsDataSet.groupDetails2, activefiscalyear)
        Me.GroupDetails1TableAdapter.Fill(Me.HsDataSet.groupDetails1)
        Dim formfour As New Form4
        TextBox1.Text = form4_dano
        TextBox2.Text = form4_year
        TextBox3.Text = form4_month
        TextBox4.Text = form4_day
        TextBox6.Text = form4_purchaseno
        Dim recid As String
        ' recid comes from form4_id and is converted with CInt at each use. Only the two Fill
        ' calls catch a conversion failure.
        recid = form4_id
        Try
            Me.ItemReceivedDetailsTableAdapter.Fill(Me.HsDataSet.itemReceivedDetails, CInt(recid))
        Catch myExp As Exception
            MessageBox.Show(myExp.Message)
        End Try

        ' Columns are looked up by their designer names. A renamed column makes Columns(...)
        ' return Nothing, and Load throws on DefaultCellStyle.
        ItemReceivedDetailsDataGridView.Columns("DataGridViewTextBoxColumn4").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ItemReceivedDetailsDataGridView.Columns("DataGridViewTextBoxColumn7").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        ItemReceivedDetailsDataGridView.Columns("DataGridViewTextBoxColumn8").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemReceivedDetailsDataGridView.Columns("DataGridViewTextBoxColumn9").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemReceivedDetailsDataGridView.Columns("DataGridViewTextBoxColumn10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemReceivedDetailsDataGridView.Columns("DataGridViewTextBoxColumn11").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemReceivedDetailsDataGridView.Columns("DataGridViewTextBoxColumn12").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ItemReceivedDetailsDataGridView.Columns("DataGridViewTextBoxColumn13").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

        ItemReceivedIdTextBox.Text = recid
        Dim x As Integer
        ' An Integer compared to Nothing tests for 0, so the insert below runs only when the
        ' scalar query returns 0 for this receipt id.
        x = Me.ItemReceivedPersonDetailsTableAdapter.ScalarQuery(CInt(recid))

        If x = Nothing Then
            Dim personaldetailsitem As New personalBLL()
            Dim personaldetailsrow As hsDataSet.personaldetailsRow
            Dim personaldetailstable As New hsDataSet.personaldetailsDataTable
            personaldetailsrow = personaldetailstable.NewpersonaldetailsRow()
            ' Defaults for the new record come from the first row of personalBLL.personaldetail.
            ' An empty table or a DBNull field throws on the String assignments and stops Load.
            personaldetailstable = personaldetailsitem.personaldetail()
            Dim date1 As String
            Dim field1 As String
            Dim field2 As String
            Dim field3 As String
            Dim field4 As String
            Dim field5 As String
            Dim field6 As String

            date1 = personaldetailstable.Rows(0).Item("dates")
            field1 = personaldetailstable.Rows(0).Item("field1")
            field2 = personaldetailstable.Rows(0).Item("field2")
            field3 = personaldetailstable.Rows(0).Item("field3")
            field4 = personaldetailstable.Rows(0).Item("field4")
            field5 = personaldetailstable.Rows(0).Item("field5")
            field6 = personaldetailstable.Rows(0).Item("field6")
            ' The record is inserted straight into the database, so the Fill just below loads it
            ' into the bound person-details controls.
            ItemReceivedPersonDetailsTableAdapter.InsertQuery(CInt(recid), date1, field1, field2, field3, field4, field5, field6)
        Else

        End If


        Try
            Me.ItemReceivedPersonDetailsTableAdapter.Fill(Me.HsDataSet.itemReceivedPersonDetails, CInt(recid))
        Catch myExp As Exception
            MessageBox.Show(myExp.Message)
        End Try


        Try
            Dim columnIndex As Integer
            Dim rowIndex As Integer
            columnIndex = 5
            rowIndex = 0
            ' BeginInvoke queues EditCell(5, 0) on the UI message loop, so it runs after Load
            ' returns and the grid holds its rows. The Catch covers only the queuing, not the
            ' later edit.
            Dim d As New SetColumnIndex1(AddressOf EditCell)

            ItemReceivedDetailsDataGridView.BeginInvoke(d, New Object() {columnIndex, rowIndex})
        Catch ex As Exception

        End Try


        Try
            Dim form As Form
            ' CType throws if the active MDI child is not a Form4, and a Nothing child makes the
            ' loop throw. Both are caught and leave openerForm Nothing, so FormClosed then
            ' re-enables nothing.
            openerForm = CType(LIMS.ActiveMdiChild, Form4)
            form = openerForm
            Dim ii As Integer
            For ii = 0 To form.Controls.Count - 1 Step +1
                form.Controls(ii).Enabled = False
            Next
        Catch exp As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Validate commits the focused control's value and EndEdit commits the binding source's
    ''' current row. Only then does UpdateAll write every changed table of HsDataSet; skipping
    ''' either step can leave the value being typed unsaved. The other save points in this class
    ''' follow the same order.
    ''' </summary>
    Private Sub ItemReceivedDetailsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemReceivedDetailsBindingNavigatorSaveItem.Click
        Me.Validate()
        Me.ItemReceivedDetailsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub ItemReceivedPersonDetailsBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.Validate()
        Me.ItemReceivedPersonDetailsBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
    End Sub

    Private Sub ItemReceivedDetailsDataGridView_CellContentDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemReceivedDetailsDataGridView.CellContentDoubleClick

    End Sub

    ''' <summary>
    ''' The cell is kept only until the next SelectionChanged, which uses it to move right instead
    ''' of down after an edit.
    ''' </summary>
    Private Sub ItemReceivedDetailsDataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemReceivedDetailsDataGridView.CellEndEdit
        cellEndEdit = ItemReceivedDetailsDataGridView(e.ColumnIndex, e.RowIndex)
    End Sub

    ''' <summary>
    ''' Writing to cells below raises this event again for the written cells, so the branches here
    ''' can also run for the columns that this handler fills.
    ''' </summary>
    Private Sub ItemReceivedDetailsDataGridView_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemReceivedDetailsDataGridView.CellValueChanged
        Dim r As Integer = e.RowIndex
        Dim datagrid As DataGridView = DirectCast(sender, DataGridView)

        ' Item selection: cell 2 holds the item id, which finds the opening balance row. That
        ' row's itemId then finds the group row. Stock book number, reference, unit and name are
        ' copied into the row, and cells 13 to 15 get "-".
        If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn3" Then

            Try
                Dim itemId As Integer
                Dim rowId As Integer
                Dim refNo As String
                Dim groupitemid As Integer
                Dim itemNames As String
                Dim stkPgNo As String
                Dim unit As String
                itemId = CInt(ItemReceivedDetailsDataGridView(2, e.RowIndex).Value.ToString())

                ' Writes go to the current cell's row rather than e.RowIndex; the two agree when
                ' the user changes the item in place.
                rowId = ItemReceivedDetailsDataGridView.CurrentCell.RowIndex

                Dim openingbalanceobject As New openingbalanceBLL()
                Dim openingbalancedatatable As New hsDataSet.openingBalance1DataTable
                Dim openingbalancerow As hsDataSet.openingBalance1Row
                openingbalancerow = openingbalancedatatable.NewopeningBalance1Row()

                openingbalancedatatable = openingbalanceobject.findbyId(itemId)
                Dim groupdetailsobject As New groupdetailsBLL()
                Dim groupdetailsdatatable As New hsDataSet.groupDetails1DataTable
                Dim groupdetailsrow As hsDataSet.groupDetails1Row
                groupdetailsrow = groupdetailsdatatable.NewgroupDetails1Row()

                ' Rows(0) throws on an empty lookup. The Catch below swallows that and any DBNull
                ' cast error, leaving the remaining cells unset.
                groupitemid = openingbalancedatatable.Rows(0).Item("itemId")
                groupdetailsdatatable = groupdetailsobject.findbyid(groupitemid)
                refNo = groupdetailsdatatable.Rows(0).Item("refNo")
                stkPgNo = openingbalancedatatable.Rows(0).Item("stockBookNo")
                unit = openingbalancedatatable.Rows(0).Item("unit")
                itemNames = openingbalancedatatable.Rows(0).Item("itemname")
                ItemReceivedDetailsDataGridView(3, rowId).Value = stkPgNo
                ItemReceivedDetailsDataGridView(4, rowId).Value = refNo
                ItemReceivedDetailsDataGridView(6, rowId).Value = unit
                ItemReceivedDetailsDataGridView(16, rowId).Value = itemNames
                ItemReceivedDetailsDataGridView(15, rowId).Value = "-"
                ItemReceivedDetailsDataGridView(14, rowId).Value = "-"
                ItemReceivedDetailsDataGridView(13, rowId).Value = "-"

            Catch nullref As NullReferenceException

            Catch myex As Exception

            End Try
        End If

        ' Only the listed column names react. Any other column passes through without a save or a
        ' recalculation.
        If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn6" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn8" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn9" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn10" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn12" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn13" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn14" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn15" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn16" Then
            ' Cell 6 holds the unit that the item lookup writes, so a non-empty value marks a row
            ' whose item has been chosen. Otherwise the user is told to pick one, and nothing is
            ' saved or recomputed.
            If datagrid(6, e.RowIndex).Value.ToString().Length > 0 Then

                ' The change is saved at once, in the same Validate, EndEdit, UpdateAll order as
                ' the save button.
                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn6" Then
                    Try
                        Me.Validate()
                        Me.ItemReceivedDetailsBindingSource.EndEdit()
                        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                    Catch myex As Exception
                        MessageBox.Show(myex.ToString)
                    End Try

                End If
                ' Quantity edits save, then the total is recomputed below as for a rate edit.
                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn8" Then
                    Try
                        Me.Validate()
                        Me.ItemReceivedDetailsBindingSource.EndEdit()
                        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                    Catch myex As Exception
                        MessageBox.Show(myex.ToString)
                    End Try
                End If

                ' For a quantity or rate edit, unit cost = rate × (1 + VAT) and total = quantity × unit cost +
                ' other cost × (1 + VAT). For example, qty 10, rate 100, VAT 0.13 and other 20 give
                ' unit cost 113 and total 1152.6.
                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn8" Or datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn9" Then
                    Try

                        Dim received As Double
                        Dim unitcost As Double
                        Dim vatrate As Double
                        Dim unitrate As Double
                        Dim otherexp As Double
                        received = 0
                        unitcost = 0
                        vatrate = 0
                        unitrate = 0
                        otherexp = 0

                        Try
                            received = Convert.ToDouble(ItemReceivedDetailsDataGridView(7, r).Value)
                        Catch ex As Exception

                        End Try

                        Try
                            unitrate = Convert.ToDouble(ItemReceivedDetailsDataGridView(8, r).Value)
                        Catch ex As Exception

                        End Try

                        Try
                            vatrate = Convert.ToDouble(ItemReceivedDetailsDataGridView(9, r).Value)
                        Catch ex As Exception

                        End Try

                        ' Other cost gets the same VAT uplift as the rate, so other 20 at VAT 0.13
                        ' becomes 22.6. If cell 11 fails to convert, both lines are skipped and 0
                        ' is used.
                        Try
                            otherexp = Convert.ToDouble(ItemReceivedDetailsDataGridView(11, r).Value)
                            otherexp = otherexp + (vatrate * otherexp)
                        Catch ex As Exception

                        End Try

                        ' Unit cost is written to cell 10 and then read back, so the total uses
                        ' the value as stored in the cell. With VAT 0, qty 4, rate 25 and other 0
                        ' give unit cost 25 and total 100.
                        ItemReceivedDetailsDataGridView(10, r).Value = unitrate + (vatrate * unitrate)

                        unitcost = Convert.ToDouble(ItemReceivedDetailsDataGridView(10, r).Value)
                        ItemReceivedDetailsDataGridView(12, r).Value = ((received * unitcost) + otherexp)
                    Catch iex As Exception
                        MessageBox.Show(iex.ToString)
                    End Try
                End If

                ' The same calculation runs from cells 7, 8, 9 and 11 and rewrites cells 10 and
                ' 12. Unlike the branch above, a failure here is swallowed rather than shown.
                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn10" Then
                    Try

                        Dim received As Double
                        Dim unitcost As Double
                        Dim vatrate As Double
                        Dim unitrate As Double
                        Dim otherexp As Double
                        received = 0
                        unitcost = 0
                        vatrate = 0
                        unitrate = 0
                        otherexp = 0

                        Try
                            received = Convert.ToDouble(ItemReceivedDetailsDataGridView(7, r).Value)
                        Catch ex As Exception

                        End Try

                        Try
                            unitrate = Convert.ToDouble(ItemReceivedDetailsDataGridView(8, r).Value)
                        Catch ex As Exception

                        End Try

                        Try
                            vatrate = Convert.ToDouble(ItemReceivedDetailsDataGridView(9, r).Value)
                        Catch ex As Exception

                        End Try

                        Try
                            otherexp = Convert.ToDouble(ItemReceivedDetailsDataGridView(11, r).Value)
                            otherexp = otherexp + (vatrate * otherexp)
                        Catch ex As Exception

                        End Try

                        ItemReceivedDetailsDataGridView(10, r).Value = unitrate + (vatrate * unitrate)

                        unitcost = Convert.ToDouble(ItemReceivedDetailsDataGridView(10, r).Value)
                        ItemReceivedDetailsDataGridView(12, r).Value = ((received * unitcost) + otherexp)
                    Catch ex As Exception

                    End Try
                End If

                ' The same recalculation runs for DataGridViewTextBoxColumn12, again with failures
                ' swallowed.
                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn12" Then
                    Try

                        Dim received As Double
                        Dim unitcost As Double
                        Dim vatrate As Double
                        Dim unitrate As Double
                        Dim otherexp As Double
                        received = 0
                        unitcost = 0
                        vatrate = 0
                        unitrate = 0
                        otherexp = 0

                        Try
                            received = Convert.ToDouble(ItemReceivedDetailsDataGridView(7, r).Value)
                        Catch ex As Exception

                        End Try

                        Try
                            unitrate = Convert.ToDouble(ItemReceivedDetailsDataGridView(8, r).Value)
                        Catch ex As Exception

                        End Try

                        Try
                            vatrate = Convert.ToDouble(ItemReceivedDetailsDataGridView(9, r).Value)
                        Catch ex As Exception

                        End Try
                        Try
                            otherexp = Convert.ToDouble(ItemReceivedDetailsDataGridView(11, r).Value)
                            otherexp = otherexp + (vatrate * otherexp)
                        Catch ex As Exception

                        End Try


                        ItemReceivedDetailsDataGridView(10, r).Value = unitrate + (vatrate * unitrate)

                        unitcost = Convert.ToDouble(ItemReceivedDetailsDataGridView(10, r).Value)
                        ItemReceivedDetailsDataGridView(12, r).Value = ((received * unitcost) + otherexp)
                    Catch ex As Exception

                    End Try
                End If

                ' Each of these four columns saves the whole dataset on every value change and
                ' shows the full exception text on failure.
                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn13" Then
                    Try
                        Me.Validate()
                        Me.ItemReceivedDetailsBindingSource.EndEdit()
                        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                    Catch myex As Exception
                        MessageBox.Show(myex.ToString)
                    End Try
                End If

                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn14" Then
                    Try
                        Me.Validate()
                        Me.ItemReceivedDetailsBindingSource.EndEdit()
                        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                    Catch myex As Exception
                        MessageBox.Show(myex.ToString)
                    End Try
                End If

                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn15" Then
                    Try
                        Me.Validate()
                        Me.ItemReceivedDetailsBindingSource.EndEdit()
                        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                    Catch myex As Exception
                        MessageBox.Show(myex.ToString)
                    End Try
                End If

                If datagrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn16" Then
                    Try
                        Me.Validate()
                        Me.ItemReceivedDetailsBindingSource.EndEdit()
                        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                    Catch myex As Exception
                        MessageBox.Show(myex.ToString)
                    End Try
                End If


            Else

                ' The edited value is not saved here. It stays in the bound row until some later
                ' save writes the dataset.
                MsgBox("Please select the Itemname")
            End If

        End If


    End Sub

    ''' <summary>
    ''' Each new row gets form4_id in the receipt-id column, so it belongs to the receipt this form
    ''' opened with.
    ''' </summary>
    Private Sub ItemReceivedDetailsDataGridView_DefaultValuesNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ItemReceivedDetailsDataGridView.DefaultValuesNeeded
        e.Row.Cells("DataGridViewTextBoxColumn2").Value = form4_id

    End Sub

    ''' <summary>
    ''' Closing raises FormClosed, which saves the person details and re-enables the opener's
    ''' controls.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub IssuedDateTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub OfficerNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OfficerNameTextBox.TextChanged

    End Sub

    Private Sub OfficerPostTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OfficerPostTextBox.TextChanged

    End Sub

    Private Sub SecOffNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecOffNameTextBox.TextChanged

    End Sub

    Private Sub SecOffPostTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecOffPostTextBox.TextChanged

    End Sub

    Private Sub StoreKeeperNameTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoreKeeperNameTextBox.TextChanged

    End Sub

    Private Sub StoreKeeperPostTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StoreKeeperPostTextBox.TextChanged

    End Sub

    ''' <summary>
    ''' Opens addreceivedetailsitem as a separate MDI child without maximize or minimize buttons.
    ''' This form stays open, and its grid is not refilled here.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Try
            Dim addreceivedetail As New addreceivedetailsitem
            addreceivedetail.MaximizeBox = False
            addreceivedetail.MinimizeBox = False
            addreceivedetail.MdiParent = LIMS
            addreceivedetail.Show()
        Catch exAddBtn As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Person details are saved first, and the report window opens even if that save fails.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Try
            Me.Validate()
            Me.ItemReceivedPersonDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

        ' form5_dano takes this receipt's form4_dano before the Report window is created.
        form5_dano = form4_dano

        Try
            Dim ReportShow As Report
            ReportShow = New Report
            ReportShow.MdiParent = LIMS
            ReportShow.Show()
        Catch ReportButtonEx As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The grid reuses its editing controls between edits, so each handler is removed before it is
    ''' added. This keeps exactly one subscription per control however many times editing starts.
    ''' </summary>
    Private Sub ItemReceivedDetailsDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles ItemReceivedDetailsDataGridView.EditingControlShowing

        RemoveHandler e.Control.KeyDown, AddressOf Control_KeyDown
        AddHandler e.Control.KeyDown, AddressOf Control_KeyDown
        i = ItemReceivedDetailsDataGridView.CurrentRow.Index

        ' Column 2 holds the item id that CellValueChanged reads, and its editing control is cast
        ' to ComboBox.
        If ItemReceivedDetailsDataGridView.CurrentCell.ColumnIndex = 2 Then

            Dim cbo As ComboBox = CType(e.Control, ComboBox)
            If cbo IsNot Nothing Then
                ' first remove event handler to keep from attaching multiple:
                RemoveHandler cbo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                RemoveHandler cbo.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                RemoveHandler cbo.GotFocus, AddressOf ComboBox_GotFocus
                ' now attach the event handler
                AddHandler cbo.SelectedIndexChanged, AddressOf ComboBox_SelectedIndexChanged
                AddHandler cbo.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                AddHandler cbo.GotFocus, AddressOf ComboBox_GotFocus
            End If
        End If

    End Sub

    Private Sub ComboBox_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' F4 opens a combo box's drop-down list, so the list appears as soon as the item cell's
        ' editor gets focus.
        System.Windows.Forms.SendKeys.Send("{F4}")
    End Sub
    ''' <summary>
    ''' After an item is picked, focus moves to column 7, the quantity cell read by the cost
    ''' calculation. BeginInvoke runs the move after this handler returns, so the current cell does
    ''' not change while the combo box is still closing.
    ''' </summary>
    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim columnIndex As Integer
            columnIndex = 7
            Dim d As New SetColumnIndex(AddressOf EditColumn)

            ItemReceivedDetailsDataGridView.BeginInvoke(d, New Object() {columnIndex})
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' These signatures match EditColumn and EditCell, so both methods can be passed to BeginInvoke
    ''' with their arguments in an Object array.
    ''' </summary>
    Public Delegate Sub SetColumnIndex(ByVal i As Integer)
    Public Delegate Sub SetColumnIndex1(ByVal i As Integer, ByVal j As Integer)
    ''' <summary>
    ''' Delete pressed inside an editing control removes the first selected row, unless the current
    ''' row is the new-row placeholder. Handled keeps the key from reaching the text, and the
    ''' removal raises RowsRemoved, which saves.
    ''' </summary>
    Private Sub Control_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Delete AndAlso ItemReceivedDetailsDataGridView.SelectedRows.Count > 0 AndAlso Not ItemReceivedDetailsDataGridView.CurrentRow.IsNewRow Then
            e.Handled = True
            Try
                ItemReceivedDetailsDataGridView.Rows.Remove(ItemReceivedDetailsDataGridView.SelectedRows(0))
            Catch ex As Exception
                MessageBox.Show(ex.Message.ToString)
            End Try
        End If

    End Sub


    Private Sub ComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ItemReceivedDetailsDataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ItemReceivedDetailsDataGridView.KeyDown

        ' Enter is turned into Tab, so the grid moves to the next cell instead of the next row.
        If e.KeyCode = System.Windows.Forms.Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
        ' Delete in columns 7 to 12 writes "0" instead of clearing the cell, because
        ' CellValidating rejects a blank value in the same range.
        If ItemReceivedDetailsDataGridView.CurrentCell.ColumnIndex > 6 And ItemReceivedDetailsDataGridView.CurrentCell.ColumnIndex <= 12 Then
            If e.KeyCode = System.Windows.Forms.Keys.Delete Then
                ItemReceivedDetailsDataGridView(ItemReceivedDetailsDataGridView.CurrentCell.ColumnIndex, ItemReceivedDetailsDataGridView.CurrentCell.RowIndex).Value = "0"
            End If

        End If


    End Sub

    Private Sub ItemReceivedDetailsDataGridView_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles ItemReceivedDetailsDataGridView.RowsAdded

    End Sub


    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click

        Dim searchItem As String = ToolStripTextBox1.Text
        ' Single quotes are doubled for the filter syntax, so typing "men's cap" gives items LIKE
        ' '%men''s cap%'. Empty text gives '%%', which shows every row whose items value is not
        ' null.
        ItemReceivedDetailsBindingSource.Filter = "items LIKE '%" + searchItem.Trim().Replace("'", "''") + "%'"


    End Sub

    ''' <summary>
    ''' Every row removal, from either delete path, is written to the database at once. SQL Server
    ''' error 547 is a constraint conflict, and it is reported with a hint to delete the dependent
    ''' entries first.
    ''' </summary>
    Private Sub ItemReceivedDetailsDataGridView_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles ItemReceivedDetailsDataGridView.RowsRemoved


        Try
            Me.Validate()
            ItemReceivedDetailsBindingSource.EndEdit()
            TableAdapterManager.UpdateAll(HsDataSet)
        Catch ex As SqlException When ex.Number = 547
            MessageBox.Show("First Delete all the items from Data/Entry Edit" + vbLf + ex.Message.ToString)
        Catch ex As SqlException
            MessageBox.Show(ex.Message.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Sub

    Private Sub IssuedDateTextBox_MaskInputRejected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MaskInputRejectedEventArgs) Handles IssuedDateTextBox.MaskInputRejected

    End Sub

    ''' <summary>
    ''' Each text change saves the person details, so typing a date saves once per accepted
    ''' keystroke.
    ''' </summary>
    Private Sub IssuedDateTextBox_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IssuedDateTextBox.TextChanged
        Try
            Me.Validate()
            Me.ItemReceivedPersonDetailsBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch exp As Exception
            MessageBox.Show(exp.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' After an edit ends with Enter, the grid moves down one row. This handler moves the focus
    ''' right instead, so entry runs along a row.
    ''' </summary>
    Private Sub ItemReceivedDetailsDataGridView_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemReceivedDetailsDataGridView.SelectionChanged


        Try


            ' Only keyboard-driven moves are redirected; a selection made while a mouse button is
            ' down keeps its target.
            If Control.MouseButtons = Windows.Forms.MouseButtons.None Then

                If cellEndEdit IsNot Nothing Then
                    If ItemReceivedDetailsDataGridView.CurrentCell.RowIndex = cellEndEdit.RowIndex + 1 AndAlso ItemReceivedDetailsDataGridView.CurrentCell.ColumnIndex = cellEndEdit.ColumnIndex Then
                        Dim newColIndex As Integer
                        Dim newRowIndex As Integer

                        ' For example, an edit ending at column 3, row 2 lands on (3, 3) and is
                        ' moved to (4, 2). An edit ending in the last column wraps to column 0 of
                        ' the row just reached.
                        If cellEndEdit.ColumnIndex >= ItemReceivedDetailsDataGridView.ColumnCount - 1 Then
                            newColIndex = 0
                            newRowIndex = ItemReceivedDetailsDataGridView.CurrentCell.RowIndex

                        Else
                            newColIndex = cellEndEdit.ColumnIndex + 1
                            newRowIndex = cellEndEdit.RowIndex
                        End If

                        ' Setting CurrentCell raises SelectionChanged again. The nested call finds
                        ' a row that is not one below the edited cell, so it does not move, and it
                        ' clears cellEndEdit.
                        ItemReceivedDetailsDataGridView.CurrentCell = ItemReceivedDetailsDataGridView(newColIndex, newRowIndex)
                    End If
                End If
            End If


        Catch exp As Exception

        End Try
        ' The field is cleared on every selection change, so the redirect applies only to the
        ' first move after an edit.
        cellEndEdit = Nothing


    End Sub

    ''' <summary>
    ''' Columns 7 to 12 must hold text that IsNumeric accepts, and an empty value fails too.
    ''' e.Cancel keeps the user in the cell until the value is fixed.
    ''' </summary>
    Private Sub ItemReceivedDetailsDataGridView_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ItemReceivedDetailsDataGridView.CellValidating
        Dim datagrid As DataGridView = DirectCast(sender, DataGridView)

        If e.ColumnIndex > 6 And e.ColumnIndex <= 12 Then
            ' e.FormattedValue to check value in string format.
            If Not IsNumeric(e.FormattedValue) Then

                MessageBox.Show("Please specify the numeric value")
                e.Cancel = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Asks for confirmation with No as the default, then removes each selected row. Each removal
    ''' raises RowsRemoved and is saved on its own, and any exception, such as a missing current
    ''' row, is swallowed.
    ''' </summary>
    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click

        Try

            If Not ItemReceivedDetailsDataGridView.CurrentRow.IsNewRow Then
                Dim result As DialogResult = MessageBox.Show("Are you sure you want to delete this row?", "Delete row?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If (result = System.Windows.Forms.DialogResult.Yes) Then
                    For Each row As DataGridViewRow In ItemReceivedDetailsDataGridView.SelectedRows
                        ItemReceivedDetailsDataGridView.Rows.Remove(row)
                    Next
                End If
            End If

        Catch myex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Called through SetColumnIndex: moves to the given column of the current row and opens the
    ''' editor with its contents selected.
    ''' </summary>
    Private Sub EditColumn(ByVal columnIndex As Integer)
        ItemReceivedDetailsDataGridView.CurrentCell = ItemReceivedDetailsDataGridView.CurrentRow.Cells(columnIndex)
        ItemReceivedDetailsDataGridView.BeginEdit(True)

    End Sub
    ''' <summary>
    ''' Called through SetColumnIndex1, queued from Load to start editing column 5 of row 0.
    ''' </summary>
    Private Sub EditCell(ByVal columnIndex As Integer, ByVal rowIndex As Integer)
        ItemReceivedDetailsDataGridView.CurrentCell = ItemReceivedDetailsDataGridView(columnIndex, rowIndex)
        ItemReceivedDetailsDataGridView.BeginEdit(True)

    End Sub

End Class
End Namespace
