' Shows and edits the disposed-item records for the current fiscal year in a grid. Each save or
' delete is written straight to the database through the typed dataset's TableAdapterManager.
' While the form is open it disables the controls of the active HS child form and re-enables them
' when it closes. Grid handlers copy the clicked row's id, number, year, month and day into shared
' form6_ variables; those values gate saving, decide whether disposeddetails may open, and drive
' the month check against the fiscal year.
Imports System.Data.SqlClient

Namespace VELLENO
Public Class commoditydisposed
    ''' <summary>
    ''' The HS form whose controls Load disabled, kept so FormClosed can re-enable that same form;
    ''' it stays Nothing if Load found no HS child.
    ''' </summary>
    Private disabledHS As HS
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub commoditydisposed_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'This code block will enable all the form after closing this form
        Dim d As HS = disabledHS
        ' Nothing here means Load disabled nothing, so there is nothing to restore.
        If d Is Nothing Then Return
        For i As Integer = 0 To (d.Controls.Count - 1)
            d.Controls(i).Enabled = True
        Next
    End Sub

    Private Sub commoditydisposed_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)
        Dim y As String

        'Set up current year to the label and combo box
        Dim fiscalyear As New fiscalyearBLL
        Dim dtfiscalyear As New hsDataSet.fiscalYear3DataTable
        Dim rowfiscalyear As hsDataSet.fiscalYear3Row = dtfiscalyear.NewfiscalYear3Row

        dtfiscalyear = fiscalyear.currentfiscalyear()
        ' The fiscal-year table must hold at least one row; an empty result makes Rows(0) throw
        ' and the load stops here.
        y = (dtfiscalyear.Rows(0).Item("year"))

        Label4.Text = y
        Try
            ' Only disposals whose fiscal year matches y are loaded, and DefaultValuesNeeded tags
            ' new rows with the same value. A failed fill is reported and leaves the grid empty.
            ItemDisposed1TableAdapter.Fill(HsDataSet.itemDisposed1, y)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        ' The fiscal-year string needs two digits at positions 0–1 and 3–4, for example "76/77"
        ' gives "2076" and "2077". These two years are the only choices in the year column.
        Dim cy As String = "20" & y.Substring(0, 2)
        Dim cy1 As String = "20" & y.Substring(3, 2)
        DataGridViewTextBoxColumn3.Items.Add(cy)
        DataGridViewTextBoxColumn3.Items.Add(cy1)

        Try

            ' If the active MDI child is Nothing or is not an HS, the exception is swallowed and
            ' disabledHS stays Nothing, so FormClosed does nothing.
            Dim x As HS = LIMS.ActiveMdiChild
            disabledHS = x
            For i As Integer = 0 To (x.Controls.Count - 1)
                x.Controls(i).Enabled = False
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ItemDisposed1DataGridView_CellClick(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemDisposed1DataGridView.CellClick
        If e.RowIndex < 0 Then
            Return
        End If
        ' The year, month and day cells are read before the column check, so the shared values
        ' follow any click on a data row. A DBNull cell becomes "", which is what the empty checks
        ' below test for.
        form6_year = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(2).Value.ToString
        form6_month = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(3).Value.ToString
        form6_day = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(4).Value.ToString
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        If e.ColumnIndex < 0 Then
            Return
        End If

        ' This reminds the user to fill the year before entering this column; it only shows a
        ' message and does not block the edit.
        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
            If form6_year = "" Then

                MessageBox.Show("Please select the year")

            End If
        End If

        If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn5" Then
            If form6_month = "" Then

                MessageBox.Show("Please select the Month")

            End If
        End If

    End Sub
    Private Sub ItemDisposed1DataGridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemDisposed1DataGridView.CellContentClick
        ' The header and the placeholder new row are skipped because they have no saved values to
        ' copy.
        If e.RowIndex < 0 OrElse ItemDisposed1DataGridView.Rows(e.RowIndex).IsNewRow Then
            Return
        End If
        form6_id = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(0).Value.ToString
        form6_disposeno = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(1).Value.ToString
        form6_year = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(2).Value.ToString
        form6_month = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(3).Value.ToString
        form6_day = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(4).Value.ToString
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)

        ' Fields are checked in order: number, year, month, day. Only the first empty one is
        ' reported and nothing is saved until all four are filled.
        If dgv.Columns(e.ColumnIndex).Name = "save" Then


            If form6_disposeno = "" Then

                MessageBox.Show("Please specify the disposed number")

            ElseIf form6_year = "" Then
                MessageBox.Show("Please select the year")
            ElseIf form6_month = "" Then

                MessageBox.Show("Please select the month")

            ElseIf form6_day = "" Then

                MessageBox.Show("Please select the day")

            Else
                Try
                    ' Validate and EndEdit push the cell being edited into the dataset first;
                    ' without them UpdateAll would miss the last typed value.
                    Validate()
                    ItemDisposed1BindingSource.EndEdit()

                    TableAdapterManager.UpdateAll(HsDataSet)
                Catch ex As SqlException When ex.Number = 2627
                    MsgBox("Duplicate Disposal Number", vbCritical, "ERROR")
                Catch ex As Exception
                    ' Any other failure from UpdateAll is reported with its own message.
                    MsgBox(ex.Message, vbCritical, "ERROR")

                End Try
            End If
        End If

        If dgv.Columns(e.ColumnIndex).Name = "details" Then

            ' form6_id is compared with zero as a number. A negative id marks a row that has not
            ' been saved yet, so its details cannot be opened.
            If form6_id < 0 Then
                MessageBox.Show("Please Save the Data")
            Else
                ' The form6_ values were set from this row just above, so they describe the record
                ' whose details button was clicked.
                Dim form6 As New disposeddetails
                form6.MdiParent = LIMS
                form6.Show()
            End If

        End If


    End Sub
    Private Sub ItemDisposed1DataGridView_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ItemDisposed1DataGridView.CellValidating
        Try
            ' Any exception in this handler, such as an empty or non-numeric year cell, is
            ' swallowed and the edit is accepted.
            form6_year = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(2).Value.ToString
            form6_month = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(3).Value.ToString
            form6_day = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(4).Value.ToString
            Dim dgv As DataGridView = DirectCast(sender, DataGridView)

            If dgv.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then


                Dim fiscalyear As New fiscalyearBLL
                Dim dtfiscalyear As New hsDataSet.fiscalYear3DataTable
                Dim rowfiscalyear As hsDataSet.fiscalYear3Row = dtfiscalyear.NewfiscalYear3Row

                dtfiscalyear = fiscalyear.currentfiscalyear()
                Dim fiscal As String = (dtfiscalyear.Rows(0).Item("year"))
                Dim firstfy As String = "20" & fiscal.Substring(0, 2)
                Dim lastfy As String = "20" & fiscal.Substring(3, 2)

                Dim year As String = ItemDisposed1DataGridView.Rows(e.RowIndex).Cells(2).Value.ToString
                ' The stored year cell is used, while the month comes from e.FormattedValue, the
                ' value the user is committing.
                Dim coveredyear As Integer = CInt(year)


                ' The string and the integer are compared as numbers. With "76/77", a year of 2076
                ' rejects months 1–3 and a year of 2077 rejects months above 3. e.Cancel keeps the
                ' user in the cell until a valid month is entered.
                If firstfy = coveredyear Then
                    If ItemDisposed1DataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
                        If e.FormattedValue.ToString < (4) Then
                            MessageBox.Show("The month must be greater then 03 (Ashad)")
                            e.Cancel = True
                        Else

                        End If
                    End If
                End If

                If lastfy = coveredyear Then
                    If ItemDisposed1DataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
                        If e.FormattedValue.ToString > (3) Then
                            MessageBox.Show("The month must be less then 04 (Shrawan)")
                            e.Cancel = True
                        Else

                        End If
                    End If

                End If
            End If


        Catch ex As Exception

        End Try

    End Sub
    Private Sub ItemDisposed1DataGridView_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemDisposed1DataGridView.CellValueChanged

    End Sub

    Private Sub ItemDisposed1DataGridView_DefaultValuesNeeded(sender As Object, e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ItemDisposed1DataGridView.DefaultValuesNeeded
        Dim fiscalyear As New fiscalyearBLL
        Dim dtfiscalyear As New hsDataSet.fiscalYear3DataTable
        Dim rowfiscalyear As hsDataSet.fiscalYear3Row = dtfiscalyear.NewfiscalYear3Row

        dtfiscalyear = fiscalyear.currentfiscalyear()
        Dim currentfy As String = (dtfiscalyear.Rows(0).Item("year"))
        ' New rows get the current fiscal year so they fall inside the set that Load filters on.
        e.Row.Cells("DataGridViewTextBoxColumn6").Value = currentfy
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Try
            ' This saves every pending insert, edit and delete in the dataset, not just the
            ' current row.
            Me.Validate()
            Me.ItemDisposed1BindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub ItemDisposed1DataGridView_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles ItemDisposed1DataGridView.RowsRemoved
        Try
            ' Removing a row writes the delete to the database at once; on failure the deleted
            ' rows are restored and the error is reported.
            Me.Validate()
            Me.ItemDisposed1BindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch ex As Exception
            ' Selecting with DataViewRowState.Deleted returns every row still marked deleted.
            ' RejectChanges brings them back so the grid and the database agree again.
            For Each r As DataRow In Me.HsDataSet.itemDisposed1.Select("", "", DataViewRowState.Deleted)
                r.RejectChanges()
            Next
            MessageBox.Show("Please Delete all the items from Dispose personal details" & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub ToolStripLabel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripLabel1.Click
        Try
            ' The placeholder new row cannot be removed. Removing any other row raises
            ' RowsRemoved, which writes the delete at once; a missing current row is ignored.
            If (Not Me.ItemDisposed1DataGridView.CurrentRow.IsNewRow) Then
                Me.ItemDisposed1DataGridView.Rows.Remove(Me.ItemDisposed1DataGridView.CurrentRow)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
