' Lets the user view and edit item-expiry rows for the current fiscal year in a grid and save them
' to the database. On load the form reads the fiscal year from fiscalyearBLL, filters itemExpire
' by it and offers its two calendar years as year choices. It also disables the controls of the
' active HS window until FormClosed re-enables them through the shared disabledHS field. Grid
' clicks copy the row's id, year, month and day into form4_ variables before opening
' ItemExpireDetails or saving. Cell validation keeps the month inside the fiscal year's span.
Imports System.Windows.Forms
Namespace VELLENO
Public Class ItemExpire

    ''' <summary>
    ''' Holds the HS window disabled at load so FormClosed can re-enable that same window; it stays
    ''' Nothing when no HS was active, and FormClosed then does nothing.
    ''' </summary>
    Private disabledHS As HS

    Private Sub ItemExpireBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemExpireBindingNavigatorSaveItem.Click
        ' Validate pushes any pending cell edit into the binding source, EndEdit commits the
        ' current row to HsDataSet, and UpdateAll then writes every changed table; unlike the
        ' grid's Save column, no year, month or day check runs first and errors are not caught
        ' here.
        Me.Validate()
        Me.ItemExpireBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub ItemExpire_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim f As HS = disabledHS
        If f Is Nothing Then Return
        For i = 0 To f.Controls.Count - 1
            f.Controls.Item(i).Enabled = True
        Next
    End Sub

    Private Sub ItemExpire_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)


        Dim bllfy As New fiscalyearBLL
        Dim fydtable As New hsDataSet.fiscalYear3DataTable
        Dim fyrow = fydtable.NewfiscalYear3Row
        fydtable = bllfy.currentfiscalyear()
        ' Uses the year of the first returned row; an empty table would throw here before the grid
        ' is filled.
        Dim fiscal As String = fydtable.Rows(0).Item("year")
        Label4.Text = fiscal

        Try
            Me.ItemExpireTableAdapter.Fill(Me.HsDataSet.itemExpire, fiscal)


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' Builds the two calendar years from the first two characters and the fourth and fifth
        ' characters, so "75/76" gives "2075" and "2076"; the string needs at least five
        ' characters.
        Dim firstfy As String = "20" + fiscal.Substring(0, 2)
        Dim lastfy As String = "20" + fiscal.Substring(3, 2)

        DataGridViewTextBoxColumn2.Items.Add(firstfy)
        DataGridViewTextBoxColumn2.Items.Add(lastfy)

        Try
            ' If no MDI child is active or it is not an HS, the resulting exception is swallowed,
            ' disabledHS remains Nothing and nothing is disabled.
            Dim f As HS = LIMS.ActiveMdiChild
            disabledHS = f
            For i = 0 To f.Controls.Count - 1
                f.Controls.Item(i).Enabled = False
            Next
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ItemExpireDataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemExpireDataGridView.CellContentClick
        ' Header clicks report an index of -1 and are ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
        ' Both buttons below use these values; Convert.ToString turns a Nothing or DBNull cell
        ' into an empty string, which the checks treat as missing.
        form4_id = Convert.ToString(ItemExpireDataGridView.Rows(e.RowIndex).Cells(0).Value)
        form4_year = Convert.ToString(ItemExpireDataGridView.Rows(e.RowIndex).Cells(1).Value)
        form4_month = Convert.ToString(ItemExpireDataGridView.Rows(e.RowIndex).Cells(2).Value)
        form4_day = Convert.ToString(ItemExpireDataGridView.Rows(e.RowIndex).Cells(3).Value)

        Dim selectedGrid As DataGridView = CType(sender, DataGridView)
        If selectedGrid.Columns(e.ColumnIndex).Name = "Details" Then
            ' An empty id marks a row not yet saved, so details open only for stored rows.
            If form4_id = "" Then
                MessageBox.Show("Please Save The Received Items")
            ElseIf form4_year = "" Then
                MessageBox.Show("Please select the year")
            ElseIf form4_month = "" Then
                MessageBox.Show("Please select the month")

            ElseIf form4_day = "" Then
                MessageBox.Show("Please select the day")
            Else
                Dim expiredetails As New ItemExpireDetails
                expiredetails.MdiParent = LIMS
                expiredetails.Show()
            End If
        End If

        ' Saves only when year, month and day are all filled; the id is not required, so new rows
        ' can be saved from here.
        If selectedGrid.Columns(e.ColumnIndex).Name = "Save" Then
            If form4_year = "" Then
                MessageBox.Show("Please select the year")
            ElseIf form4_month = "" Then
                MessageBox.Show("Please select the month")

            ElseIf form4_day = "" Then
                MessageBox.Show("Please select the day")
            Else
                Try
                    Me.Validate()
                    Me.ItemExpireBindingSource.EndEdit()
                    Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
            End If


        End If

    End Sub

    Private Sub ItemExpireDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ItemExpireDataGridView.CellValidating
        form4_year = ItemExpireDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString
        form4_month = ItemExpireDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString
        form4_day = ItemExpireDataGridView.Rows(e.RowIndex).Cells(3).Value.ToString

        Dim selectedGrid As DataGridView = CType(sender, DataGridView)
        ' Only month edits are checked; the year comes from cell 1's stored value, not from the
        ' edit being validated.
        If selectedGrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn3" Then
            Dim bllfy As New fiscalyearBLL
            Dim fydtable As New hsDataSet.fiscalYear3DataTable
            Dim fyrow = fydtable.NewfiscalYear3Row
            fydtable = bllfy.currentfiscalyear()
            Dim fiscal As String = fydtable.Rows(0).Item("year")
            Dim firstfy As String = "20" + fiscal.Substring(0, 2)
            Dim lastfy As String = "20" + fiscal.Substring(3, 2)
            Dim yeartext As String
            Dim yearvalue As Integer
            yeartext = Convert.ToString(ItemExpireDataGridView.Rows(e.RowIndex).Cells(1).Value)
            ' A non-numeric year leaves yearvalue at 0, which matches neither fiscal year, so the
            ' month passes unchecked.
            Integer.TryParse(yeartext, yearvalue)
            ' With fiscal "75/76", year 2075 needs a month of 4 or more and year 2076 a month of 3
            ' or less; setting e.Cancel keeps focus in the cell until a fitting month is entered.
            If firstfy = yearvalue Then

                If ItemExpireDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn3" Then
                    If e.FormattedValue.ToString < 4 Then
                        MessageBox.Show("The month must be greater then 03 (Ashad)")
                        e.Cancel = True
                    End If
                End If
            End If
            If lastfy = yearvalue Then
                If ItemExpireDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn3" Then
                    If e.FormattedValue.ToString > 3 Then
                        MessageBox.Show("The month must be less then 04 (Shrawan)")
                        e.Cancel = True
                    End If
                End If
            End If

        End If


    End Sub

    Private Sub ItemExpireDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles ItemExpireDataGridView.DataError
        ' Handling DataError stops the grid's default error dialog.
        ' Errors that carry an exception are reported when a value is parsed or committed.
        If e.Exception IsNot Nothing AndAlso (e.Context And (DataGridViewDataErrorContexts.Commit Or DataGridViewDataErrorContexts.Parsing)) <> 0 Then
            MessageBox.Show("Error: " & e.Exception.Message)
        End If

    End Sub


    Private Sub ItemExpireDataGridView_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ItemExpireDataGridView.DefaultValuesNeeded
        Dim bllfy As New fiscalyearBLL
        Dim fydtable As New hsDataSet.fiscalYear3DataTable
        Dim fyrow = fydtable.NewfiscalYear3Row
        fydtable = bllfy.currentfiscalyear()
        Dim fiscal As String = fydtable.Rows(0).Item("year")
        ' Each new row starts with the current fiscal year, the same value used at load to filter
        ' itemExpire, so added rows fall within the period shown.
        e.Row.Cells("DataGridViewTextBoxColumn5").Value = fiscal


    End Sub


End Class
End Namespace
