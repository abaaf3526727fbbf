' Lists, adds, saves and deletes item purchase rows for the current fiscal year in a data grid
' bound to HsDataSet, and saves changes through TableAdapterManager. Load fills the lookup tables,
' asks fiscalyearBLL for the current fiscal year and fills the grid with that year's purchases.
' Load also disables every control on the active MDI child and keeps it in disabledform, and
' FormClosed enables them again. Grid buttons validate a row and then save or open
' purchaseDetails. Removing a row saves at once, so a delete from the toolbar label is written to
' the database straight away.
Imports System.Data.SqlClient

Namespace VELLENO
Public Class purchase
    ''' <summary>
    ''' Set by Load and read by FormClosed, so Load must run first; while it is Nothing the loop in
    ''' FormClosed throws and the exception is swallowed.
    ''' </summary>
    Dim disabledform As Form

    ''' <summary>
    ''' Validate and EndEdit push any pending cell edit into the dataset so that UpdateAll sees it.
    ''' </summary>
    Private Sub ItemPurchaseBindingNavigatorSaveItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPurchaseBindingNavigatorSaveItem.Click
        Me.Validate()
        Me.ItemPurchaseBindingSource.EndEdit()
        Me.TableAdapterManager.UpdateAll(Me.HsDataSet)

    End Sub

    Private Sub purchase_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Unlocks the HS form that Load disabled.
            Dim mdi As Form = disabledform


            'ENABLE CONTROLS WHEN CLOSED
            Dim i As Integer
            ' Enables every top-level control again, including any that were disabled before this
            ' form opened.
            For i = 0 To mdi.Controls.Count() - 1
                mdi.Controls.Item(i).Enabled = True
            Next


        Catch ex As Exception

        End Try
    End Sub

    Private Sub purchase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The donor and office tables are filled before the purchase rows.
        Me.DonorsTableAdapter.Fill(Me.HsDataSet.donors)
        Me.OfficeNameTableAdapter.Fill(Me.HsDataSet.officeName)


        'default date select
        Dim bll As New fiscalyearBLL
        Dim dt As New hsDataSet.fiscalYear3DataTable
        Dim dr As hsDataSet.fiscalYear3Row = dt.NewfiscalYear3Row
        dt = bll.currentfiscalyear()
        ' Only the first row's "year" value is used; if the query returns no rows, Rows(0) throws
        ' and Load stops here.
        Dim fiscal As String = CType(dt.Rows(0)("year"), String)
        Label4.Text = fiscal

        Try
            'Pass the fiscal year as a parameter in this generated table adapater fill method
            Me.ItemPurchaseTableAdapter.Fill(Me.HsDataSet.itemPurchase, fiscal)

        Catch ex As System.Exception
            System.Windows.Forms.MessageBox.Show(ex.Message)
        End Try
        '---------------------------------------
        'combobox binding
        Dim firstfy As String = "20" & (fiscal.Substring(0, 2))
        Dim lastfy As String = "20" & (fiscal.Substring(3, 2))

        ' The year column offers only these two years.
        DataGridViewTextBoxColumn3.Items.Add(firstfy)
        DataGridViewTextBoxColumn3.Items.Add(lastfy)
        Try
            Dim mdi As Form  'here LIMS is mdi parent name which has created  "Methods & events" under in MY project.
            Dim i As Integer
            ' CType fails unless the active MDI child is an HS, and then the Catch leaves
            ' disabledform as Nothing.
            mdi = CType(LIMS.ActiveMdiChild, HS)
            disabledform = mdi
            For i = 0 To mdi.Controls.Count() - 1
                mdi.Controls.Item(i).Enabled = False
            Next


        Catch ex As Exception
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub ItemPurchaseDataGridView_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles ItemPurchaseDataGridView.CellContentClick

        ' Copies the first seven cells of the clicked row into the form4_ fields that the column
        ' checks below read; an empty cell value makes ToString throw before any check runs.
        form4_id = ItemPurchaseDataGridView.Rows(e.RowIndex).Cells(0).Value.ToString()
        form4_dano = ItemPurchaseDataGridView.Rows(e.RowIndex).Cells(1).Value.ToString()
        form4_year = ItemPurchaseDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString()
        form4_month = ItemPurchaseDataGridView.Rows(e.RowIndex).Cells(3).Value.ToString()
        form4_day = ItemPurchaseDataGridView.Rows(e.RowIndex).Cells(4).Value.ToString()
        form4_dohs = ItemPurchaseDataGridView.Rows(e.RowIndex).Cells(5).Value.ToString()
        form4_purchaseno = ItemPurchaseDataGridView.Rows(e.RowIndex).Cells(6).Value.ToString()
        Dim senderGrid As DataGridView = CType(sender, DataGridView)
        Dim purchaseDetails As purchaseDetails



        '-------detailspurchase------------------------

        If senderGrid.Columns(e.ColumnIndex).Name = "Details" Then

            ' A negative id is taken to mean the row has not been saved yet, so details are
            ' refused.
            If form4_id < 0 Then
                MessageBox.Show("Please  Save The Data")


            Else
                ' The details form gets no row id here; it depends on the form4_ fields that were
                ' just set.
                purchaseDetails = New purchaseDetails()
                purchaseDetails.WindowState = FormWindowState.Maximized
                purchaseDetails.MdiParent = LIMS
                purchaseDetails.Show()

            End If

        End If

        '--------- SAVE DATA-----------------------------------------

        If senderGrid.Columns(e.ColumnIndex).Name = "Save" Then


            ' Only the first empty field is reported, in this order: SN, year, month, day, donor,
            ' purchase number.
            If form4_dano = "" Then
                MessageBox.Show("Please Enter the SN")


            ElseIf form4_year = "" Then
                MessageBox.Show("Please select the year")



            ElseIf form4_month = "" Then
                MessageBox.Show("Please select the month")


            ElseIf form4_day = "" Then
                MessageBox.Show("Please select the day")

            ElseIf form4_dohs = "" Then
                MessageBox.Show("Please select the Donor Name")

            ElseIf form4_purchaseno = "" Then
                MessageBox.Show("Please select the Purchase Number")

            Else
                Try
                    Me.Validate()
                    Me.ItemPurchaseBindingSource.EndEdit()
                    Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
                Catch ex As SqlException When ex.Number = 2627
                    MsgBox("Duplicate Sale Number", vbCritical, "ERROR")
                Catch ex As Exception
                    ' Any other failure from UpdateAll is reported with its own message.
                    MsgBox(ex.Message, vbCritical, "ERROR")

                End Try

            End If

        End If


        ' Clicking the month or day cell before its earlier field is filled only shows a reminder
        ' and blocks nothing.
        If senderGrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
            If form4_year = "" Then
                MessageBox.Show("Please select the year")

            End If
        End If


        If senderGrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn5" Then
            If form4_month = "" Then
                MessageBox.Show("Please select the Month")

            End If
        End If
    End Sub



    'Issue date validation

    Private Sub ItemPurchaseDataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles ItemPurchaseDataGridView.CellValidating
        ' Any exception, for example a non-numeric month or an empty year cell, ends validation
        ' without cancelling, so that entry is accepted.
        Try
            'Validating the date
            Dim senderGrid As DataGridView = DirectCast(sender, DataGridView)
            If senderGrid.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
                Dim firstfy, nowfy As String

                Dim x As New fiscalyearBLL
                Dim dt As New hsDataSet.fiscalYear3DataTable
                Dim reader As hsDataSet.fiscalYear3Row = dt.NewfiscalYear3Row

                dt = x.currentfiscalyear()
                nowfy = CType(dt.Rows(0)("year"), String)
                firstfy = "20" & nowfy.Substring(0, 2)
                Dim lastfy As String = "20" & nowfy.Substring(3, 2)

                Dim year As String = ItemPurchaseDataGridView.Rows(e.RowIndex).Cells(2).Value.ToString()
                Dim fyear As Integer = CInt(CDbl(year))
                ' Example with fiscal "81/82": a row in 2081 rejects months 1–3, so 2 cancels and
                ' 5 passes; a row in 2082 rejects months above 3, so 5 cancels.
                If CDbl(firstfy) = fyear Then
                    If ItemPurchaseDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then

                        If CDbl(e.FormattedValue.ToString()) < 4 Then
                            MessageBox.Show("The month must be greater then 03 (Ashad)")

                            ' Cancelling keeps the focus in the cell until a valid month is typed.
                            e.Cancel = True
                        Else

                        End If
                    End If
                End If


                If CDbl(lastfy) = fyear Then
                    If ItemPurchaseDataGridView.Columns(e.ColumnIndex).Name = "DataGridViewTextBoxColumn4" Then
                        If CDbl(e.FormattedValue.ToString()) > 3 Then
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


    ''' <summary>
    ''' Shows the message only for errors raised while committing a value; other data errors get no
    ''' message here.
    ''' </summary>
    Private Sub ItemPurchaseDataGridView_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles ItemPurchaseDataGridView.DataError
        'Display the error from the isuue date validation in a message box
        'when this errors occurs.
        If Not (e.Exception Is Nothing) _
        AndAlso e.Context = DataGridViewDataErrorContexts.Commit Then
            MessageBox.Show("Error:")
        End If
    End Sub


    ''' <summary>
    ''' The current fiscal year is looked up again for each new row.
    ''' </summary>
    Private Sub ItemPurchaseDataGridView_DefaultValuesNeeded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles ItemPurchaseDataGridView.DefaultValuesNeeded

        Dim bll As New fiscalyearBLL
        Dim dt As New hsDataSet.fiscalYear3DataTable
        Dim dr As hsDataSet.fiscalYear3Row = dt.NewfiscalYear3Row
        dt = bll.currentfiscalyear()
        Dim fiscal As String = CType(dt.Rows(0)("year"), String)

        ' A new row starts with the fiscal year in column 8.
        e.Row.Cells("DataGridViewTextBoxColumn8").Value = fiscal
    End Sub


    '----------------------key enter as a tab------------
    Private Sub ItemPurchaseDataGridView_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ItemPurchaseDataGridView.KeyDown

        ' Enter moves focus as Tab does, instead of committing the row and moving down.
        If e.KeyCode = Keys.Enter Then
            ' Stop the character from being entered into the control.
            e.Handled = True
            ' Send a tab for the enter button
            SendKeys.Send("{TAB}")

        End If
    End Sub
    '-------------------------------------------------------------
    Private Sub ItemPurchaseDataGridView_RowsRemoved(sender As Object, e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles ItemPurchaseDataGridView.RowsRemoved
        ' Any removal from the grid, including one made with the Delete key, is written to the
        ' database at once.
        Try
            Me.Validate()
            Me.ItemPurchaseBindingSource.EndEdit()
            Me.TableAdapterManager.UpdateAll(Me.HsDataSet)
        Catch scx As SqlException When scx.Number = 547
            MessageBox.Show("First Delete all the items from Data/Entry Edit" & vbLf & scx.Message.ToString)
        Catch ex As SqlException
            MessageBox.Show(ex.Message.ToString)
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString)
        End Try

    End Sub

    'DELETE SELECTED ROWS AFTER CONFIRMATION
    Private Sub ToolStripLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripLabel1.Click
        Try

            ' A Nothing CurrentRow throws, and the Catch ignores it.
            If (ItemPurchaseDataGridView.CurrentRow.IsNewRow = False) Then
                Dim result As DialogResult
                result = MessageBox.Show("Are you sure you want to delete this row?",
                 "Delete row?",
                 MessageBoxButtons.YesNo,
                 MessageBoxIcon.Question,
                 MessageBoxDefaultButton.Button2)
                ' The default button is No, so pressing Enter cancels. Each removal raises
                ' RowsRemoved, which saves.
                If (result = DialogResult.Yes) Then
                    ' Deletes the highlighted rows.
                    For Each row As DataGridViewRow In Me.ItemPurchaseDataGridView.SelectedRows
                        Me.ItemPurchaseDataGridView.Rows.Remove(row)
                    Next
                End If
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub ItemPurchaseBindingSource_CurrentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemPurchaseBindingSource.CurrentChanged

    End Sub
End Class
End Namespace
