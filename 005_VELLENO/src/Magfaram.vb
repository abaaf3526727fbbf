' Lists the current fiscal year's magfaram records in a data-bound grid, saves them, and copies
' detail items from one record to another. On load it fills the lookup tables and gets the current
' fiscal year from fiscalyearBLL. It filters the grid to that year and disables the controls of
' the active HS child of LIMS until this form closes. A click on the Details or Save column first
' copies the clicked row into the forms5_ values; Details then opens magfaramdetails, and Save
' checks the required fields and writes the whole dataset through TableAdapterManager. While it
' has focus, the facility name combo shows only facilities for the row's district and type; it
' shows the full list again when focus leaves, and closing it moves editing to the next column.
' Removed rows are saved at once, so a delete from the toolbar label goes straight to the
' database.
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine

Namespace VELLENO
Public Class magfaram
    ''' <summary>
    ''' Lets EditColumn be posted through BeginInvoke with a column index.
    ''' </summary>
    Public Delegate Sub SetColumnIndex(ByVal i As Integer)
    ''' <summary>
    ''' Id of the row picked with Button2; Button3 copies the detail items filed under this id.
    ''' </summary>
    Private copiedid As Integer
    Private copiedhfno As String
    ''' <summary>
    ''' Form whose controls Load disables and FormClosed enables again; it is kept here so
    ''' FormClosed re-enables the same form that Load disabled.
    ''' </summary>
    Private disabledForm As HS
    ''' <summary>
    ''' Validate commits the cell being edited, EndEdit pushes it into the magfaram table, and
    ''' UpdateAll then writes every changed table of HsDataSet; without the first two steps the last
    ''' edit would be left out of the save.
    ''' </summary>
    Private Sub MagfaramBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MagfaramBindingNavigatorSaveItem.Click
        Me.Validate()
        Me.MagfaramBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub magfaram_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Dim myform As HS = disabledForm
        If myform Is Nothing Then Return
        ' Nothing converts to 0 for an Integer, so this loop covers every top-level control and
        ' undoes the loop in Load.
        For i As Integer = Nothing To myform.Controls.Count - 1
            myform.Controls(i).Enabled = True
        Next i

    End Sub

    Private Sub magfaram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Lookup tables are filled before magfaram so the grid's combo columns can show names for
        ' the ids they hold.
        Me.HealthFacilityDetails3TableAdapter.Fill(Me.HsDataSet.healthFacilityDetails3)
        Me.HealthFacilityTypeTableAdapter.Fill(Me.HsDataSet.healthFacilityType)
        Me.CurrentDistrict1TableAdapter.Fill(Me.HsDataSet.currentDistrict1)
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)
        Dim fyData As New fiscalyearBLL
        Dim fy3 As New hsDataSet.fiscalYear3DataTable
        Dim fyRow As hsDataSet.fiscalYear3Row = fy3.NewfiscalYear3Row
        fy3 = fyData.currentfiscalyear
        ' The table built above is replaced by the one fiscalyearBLL returns, and only the "year"
        ' of its first row is used.
        Dim curentyearfy3 As String = fy3.Rows(0)("year")

        Try

            ' Only records of the current fiscal year are loaded; a failure is shown and Load
            ' carries on.
            Me.MagfaramTableAdapter.Fill(Me.HsDataSet.magfaram, curentyearfy3)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


        ' Characters 0-1 and 3-4 of the year string each get "20" in front; for "12/13" the year
        ' column offers 2012 and 2013.
        Dim firstfy As String = "20" & curentyearfy3.Substring(0, 2)
        Dim lastfy As String = "20" & curentyearfy3.Substring(3, 2)

        Me.DataGridViewTextBoxColumn3.Items.Add(firstfy)
        Me.DataGridViewTextBoxColumn3.Items.Add(lastfy)
        Me.Label4.Text = curentyearfy3

        ' The active child of LIMS is taken as an HS form, and its top-level controls stay
        ' disabled while this form is open.
        Dim myform As HS = LIMS.ActiveMdiChild
        disabledForm = myform
        For i As Integer = Nothing To myform.Controls.Count - 1
            myform.Controls(i).Enabled = False
        Next i

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub MagfaramDataGridView_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MagfaramDataGridView.CellClick
        Dim senderGrid As DataGridView = DirectCast(sender, DataGridView)

        If e.ColumnIndex < 0 Then
            Exit Sub
        End If


    End Sub

    Private Sub MagfaramDataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles MagfaramDataGridView.CellContentClick
        ' The row values are copied into the forms5_ values before the column is checked, so a
        ' click on any cell replaces them; a DBNull cell becomes an empty string, which the Save
        ' checks below catch.
        forms5_id = MagfaramDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString()
        forms5_hfno = MagfaramDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString()
        forms5_selectedyearstr = MagfaramDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString()
        forms5_selectedmonthstr = MagfaramDataGridView.Rows(e.RowIndex).Cells(3).Value.ToString()
        forms5_day = MagfaramDataGridView.Rows(e.RowIndex).Cells(4).Value.ToString()
        forms5_district = MagfaramDataGridView.Rows(e.RowIndex).Cells(7).Value.ToString()

        forms5_hftype = MagfaramDataGridView.Rows(e.RowIndex).Cells(8).Value.ToString()
        forms5_hfname = MagfaramDataGridView.Rows(e.RowIndex).Cells(9).Value.ToString()

        Dim senderGrid As DataGridView = DirectCast(sender, DataGridView)

        If senderGrid.Columns(e.ColumnIndex).Name = "Details" Then
            ' A negative id is treated as a row not yet written to the database, so details are
            ' refused until the row is saved.
            If forms5_id < 0 Then
                MessageBox.Show("Please save the Data")
                Exit Sub
            End If

            ' The details form opens as another child of LIMS and gets no arguments here.
            Dim newDet As New magfaramdetails
            newDet.MdiParent = LIMS
            newDet.Show()

        End If
        If senderGrid.Columns(e.ColumnIndex).Name = "Save" Then
            ' Required fields are checked in grid order, and the first empty one stops the save
            ' with its own message.
            If forms5_hfno = "" Then
                MessageBox.Show("Please Enter the Hafa Number")

                Exit Sub
            End If
            If forms5_selectedyearstr = "" Then
                MessageBox.Show("Please select the Year")
                Exit Sub
            End If
            If forms5_selectedmonthstr = "" Then
                MessageBox.Show("Please select the Month")
                Exit Sub
            End If
            If forms5_day = "" Then
                MessageBox.Show("Please select the Day")

                Exit Sub
            End If


            If forms5_district = "" Then
                MessageBox.Show("Please select the District")

                Exit Sub
            End If


            If forms5_hftype = "" Then
                MessageBox.Show("Please select the Health Facility Type")

                Exit Sub
            End If
            If forms5_hfname = "" Then
                MessageBox.Show("Please select the Health Facility Name")

                Exit Sub
            End If

            Try

                Me.Validate()
                Me.MagfaramBindingSource.EndEdit()
                Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
            Catch ex As SqlException When ex.Number = 2627
                MsgBox("Duplicate MagFaram Number", MsgBoxStyle.Critical, "ERROR")
            Catch ex As Exception
                ' Any other failure during save is reported with its own message.
                MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR")
            End Try

        End If

    End Sub
    Private Sub MagfaramDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles MagfaramDataGridView.CellValidating

        Try

            If Me.MagfaramDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn10" Then
                Dim selecteddistrict As String = MagfaramDataGridView.Rows(e.RowIndex).Cells(7).Value.ToString()
                Dim selectedhfType As String = MagfaramDataGridView.Rows(e.RowIndex).Cells(8).Value.ToString()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try



        Try

            ' Month is checked against the row's year: in the fiscal year's first year it must be
            ' 4 or more, in the second 3 or less; with "12/13", year 2013 and month 5 is rejected.
            If Me.MagfaramDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
                Dim fyData As New fiscalyearBLL
                Dim fy3 As New hsDataSet.fiscalYear3DataTable
                Dim fyRow As hsDataSet.fiscalYear3Row = fy3.NewfiscalYear3Row
                fy3 = fyData.currentfiscalyear
                Dim curentyearfy3 As String = fy3.Rows(0)("year")
                Dim firstfy As String = "20" & curentyearfy3.Substring(0, 2)
                Dim lastfy As String = "20" & curentyearfy3.Substring(3, 2)

                Dim selectedyear As String = MagfaramDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString()


                ' An empty year skips the month check, so a month can be entered before the year.
                If selectedyear = "" Then
                    Exit Sub
                Else
                    ' The year string converts to Integer, and the month's formatted text is
                    ' compared with numbers by late-bound conversion; text that is not a number
                    ' throws and is shown by the Catch below instead of cancelling.
                    Dim year As Integer = selectedyear
                    If firstfy = year Then
                        If Me.MagfaramDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then

                            If e.FormattedValue.ToString() < 4 Then
                                MessageBox.Show("The month must be greater then 03 (Ashad)")
                                ' Cancelling keeps focus in the cell until a month in range is
                                ' entered.
                                e.Cancel = True
                            End If

                        End If


                    End If
                    If lastfy = year Then
                        If Me.MagfaramDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then

                            If e.FormattedValue.ToString() > 3 Then
                                MessageBox.Show("The month must be less then 04 (Shrawan)")
                                e.Cancel = True
                            End If

                        End If


                    End If
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Because this event has a handler, even an empty one, the grid does not show its default data
    ''' error dialog.
    ''' </summary>
    Private Sub MagfaramDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles MagfaramDataGridView.DataError

    End Sub

    Private Sub MagfaramDataGridView_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles MagfaramDataGridView.DefaultValuesNeeded


        Dim fyData As New fiscalyearBLL
        Dim fy3 As New hsDataSet.fiscalYear3DataTable
        Dim fyRow As hsDataSet.fiscalYear3Row = fy3.NewfiscalYear3Row
        fy3 = fyData.currentfiscalyear
        Dim curentyearfy3 As String = fy3.Rows(0)("year")
        ' New rows get the current fiscal year, so they fall inside the filter that Load uses.
        e.Row.Cells("fiscalyear").Value = curentyearfy3

    End Sub

    Private Sub MagfaramDataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles MagfaramDataGridView.EditingControlShowing

        ' Column 9 holds the facility name combo; the grid can reuse its editing control, so each
        ' handler is removed before it is added to keep it attached once.
        If MagfaramDataGridView.CurrentCell.ColumnIndex = 9 Then


            Dim combo As ComboBox = CType(e.Control, ComboBox)
            If combo IsNot Nothing Then
                RemoveHandler combo.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                RemoveHandler combo.LostFocus, AddressOf ComboBox1_LostFocus
                RemoveHandler combo.GotFocus, AddressOf ComboBox1_GotFocus
                AddHandler combo.DropDownClosed, AddressOf ComboBox1_DropDownClosed
                AddHandler combo.LostFocus, AddressOf ComboBox1_LostFocus
                AddHandler combo.GotFocus, AddressOf ComboBox1_GotFocus

            End If
        End If

    End Sub
    Private Sub ComboBox1_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Column 10 follows the facility name column; the move is posted with BeginInvoke so it
        ' runs after the combo's close event finishes, not from inside it.
        Dim columnIndex As Integer = 10

        Dim setColumn As SetColumnIndex = AddressOf EditColumn

        MagfaramDataGridView.BeginInvoke(setColumn, columnIndex)



    End Sub
    Private Sub ComboBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Leaving the combo refills the full facility list, so rows with other districts or types
        ' still show their facility names.
        Me.HealthFacilityDetails3TableAdapter.Fill(Me.HsDataSet.healthFacilityDetails3)

    End Sub

    Private Sub ComboBox1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim currentRowIndex As Integer = MagfaramDataGridView.CurrentCell.RowIndex
        Dim selecteddistrict As String = MagfaramDataGridView.Rows(currentRowIndex).Cells(7).Value.ToString()
        Dim selectedhfType As String = MagfaramDataGridView.Rows(currentRowIndex).Cells(8).Value.ToString()

        Try

            ' The list is narrowed to the district in cell 7 and the type in cell 8 of the current
            ' row; an empty or non-numeric value fails the conversion and its message is shown
            ' instead.
            Me.HealthFacilityDetails3TableAdapter.FillBy(Me.HsDataSet.healthFacilityDetails3, CType(selecteddistrict, Integer?), CType(selectedhfType, Integer?))

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub MagfaramDataGridView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MagfaramDataGridView.KeyDown
        ' Enter is swallowed and sent on as Tab, so the cursor moves along the row instead of down
        ' to the next one.
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            SendKeys.Send("{TAB}")
        End If
    End Sub

    Private Sub MagfaramDataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles MagfaramDataGridView.RowsRemoved

        ' Removal is saved at once, so a delete from ToolStripLabel1_Click reaches the database
        ' without the save button.
        Try
            Me.Validate()
            MagfaramBindingSource.EndEdit()
            TableAdapterManager.UpdateAll(HsDataSet)
        Catch ex As SqlException When ex.Number = 547
            MessageBox.Show("First Delete all the items from Mag Faram Details" + vbLf + ex.Message.ToString)
        Catch ex As SqlException
            MessageBox.Show(ex.Message.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' With several rows selected, the last one visited sets the copied values.
        For Each row As DataGridViewRow In MagfaramDataGridView.SelectedRows
            copiedid = row.Cells(0).Value
            copiedhfno = row.Cells(1).Value

        Next

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim CN As New SqlConnection
        CN.ConnectionString = My.Settings.hsConnectionString
        Dim itemIssuedid As Integer
        Try
            ' The target id comes from the selected rows, and the last one visited wins.
            For Each row2 As DataGridViewRow In MagfaramDataGridView.SelectedRows
                itemIssuedid = row2.Cells(0).Value.ToString()
            Next
            ' One INSERT ... SELECT duplicates every detail row of the source id under the target
            ' id; the source rows are not changed.
            Dim selectSql As String = "insert into magfaramDetails (itemIssuedId,itemId,stockBookNo,stockRefNo,specification,issueQuantity,unit,issueQuantityIssued,remark,itemname)(select @targetId as itemIssuedId,itemId,stockBookNo,stockRefNo,specification,issueQuantity,unit,issueQuantityIssued,remark,itemname from magfaramDetails  where itemIssuedId =@sourceId)"

            Dim selectCmd As New SqlCommand(selectSql, CN)
            selectCmd.Parameters.Add("@targetId", SqlDbType.Int).Value = itemIssuedid
            selectCmd.Parameters.Add("@sourceId", SqlDbType.Int).Value = copiedid
            Try
                ' Finally closes the connection whether the insert succeeds or fails.
                CN.Open()
                selectCmd.ExecuteNonQuery()
                MsgBox("Copy Successfully", MsgBoxStyle.Information)
            Catch ex As Exception
                MessageBox.Show(ex.ToString)
            Finally
                CN.Close()

            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Called through BeginInvoke from ComboBox1_DropDownClosed; it moves the current cell to the
    ''' given column of the current row and opens it for editing with its text selected.
    ''' </summary>
    Private Sub EditColumn(ByVal columnIndex As Integer)

        Me.MagfaramDataGridView.CurrentCell = Me.MagfaramDataGridView.CurrentRow.Cells(columnIndex)


        Me.MagfaramDataGridView.BeginEdit(True)

    End Sub

    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click

        Try
            ' The new placeholder row is skipped because no record stands behind it.
            If Not Me.MagfaramDataGridView.CurrentRow.IsNewRow Then
                Dim result As DialogResult = MessageBox.Show("Are you sure you want to delete this row?", "Delete row?", _
                                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                                MessageBoxDefaultButton.Button2)
                If result = DialogResult.Yes Then
                    ' Be careful about how you delete the row. Here, we'll just remove the row from the grid.
                    ' To delete it from the underlying datasource, you will need to bind to a list or datatable to 
                    ' perform a remove.
                    ' Also note, if you're using a strongly-typed DataTable you should use its Delete function so
                    ' that the RowState of the row is correctly retained for later database updates.

                    For Each row2 As DataGridViewRow In MagfaramDataGridView.SelectedRows
                        ' Each removal raises RowsRemoved, which writes the change to the database
                        ' straight away.
                        MagfaramDataGridView.Rows.Remove(row2)
                    Next
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
End Class
End Namespace
