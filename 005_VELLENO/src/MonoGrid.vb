Imports System.ComponentModel
Imports System.Reflection

Namespace VELLENO
''' <summary>
''' The data-entry grids of a screen, made to take what a user types under Mono's WinForms as the screens' code expects
''' of them (LIMS gives every screen opened in it to Mend). Mono's DataGridView differs from Windows' in these points:
''' a drop-down cell neither shows its list's DisplayMember for the bound value nor parses the chosen text back into the
''' ValueMember (typed text was parsed into the bound column's type: "Condom is not a valid value for Int32", and the
''' cell kept the cursor); entering the row for new records adds it to the list and the first committed cell then adds
''' a second one (duplicate rows), and the screens that save on RowsRemoved saved the item before its values when Mono
''' took its new-records row away; DefaultValuesNeeded and RowValidating are never raised; RowEnter and RowLeave come
''' with every cell move, so the screens that save on RowLeave wrote a new row before its values; a new row left
''' untouched stayed in the list and was saved empty; a row deleted from the grid stayed in the list; and Validate(),
''' which the screens call before saving, does nothing, so neither the cell being typed in nor a bound box's new value
''' reached the data.
''' </summary>
Friend NotInheritable Class MonoGrid

    Private Shared ReadOnly OnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private ReadOnly grid As DataGridView
    Private ReadOnly enterHandlers, leaveHandlers, removedHandlers As [Delegate]
    Private list As CurrencyManager
    Private left As DataGridViewRow
    Private leftArgs As DataGridViewCellEventArgs
    ' The row for new records once Mono added it to the list, until the user leaves it; touched once typed in.
    Private pending As DataGridViewRow
    Private pendingItem As DataRowView
    Private touched, defaulting, adding As Boolean
    ' While the grid follows the list, while a row the user deleted is taken from the list, and once an item left it.
    Private relaying, removing, deleted As Boolean
    ' While a new item is kept from the commit Mono's grid makes as the row changes.
    Private parked As Boolean
    Private Shared ReadOnly listPosition As FieldInfo = GetType(CurrencyManager).GetField("listposition", Hidden)
    ' The current cell's move onto the new item or back to a row kept, once Mono is done with its own move.
    Private moveTo As DataGridViewCell
    Private moveFrom As DataGridViewRow

    ''' <summary>Mends the grids of a screen about to be loaded.</summary>
    Public Shared Sub Mend(ByVal screen As Form)
        If Not OnMono Then Return
        Dim mended As New List(Of MonoGrid)
        ' Mono scales a screen for its font (DejaVu Sans is wider than the designer's Microsoft Sans Serif) as its
        ' InitializeComponent ends, but not its grids' columns and row headers, which then drift off the labels set above
        ' them as their headers: they are scaled here by the screen's factor.
        Dim factor As Single = 1
        If screen.AutoScaleMode = AutoScaleMode.Font Then factor = screen.CurrentAutoScaleDimensions.Width / Designed(screen).Width
        For Each g As DataGridView In screen.Controls.OfType(Of DataGridView)()
            If factor <> 1 Then
                g.RowHeadersWidth = CInt(g.RowHeadersWidth * factor)
                For Each c As DataGridViewColumn In g.Columns
                    c.Width = CInt(c.Width * factor)
                Next
            End If
            For Each c As DataGridViewComboBoxColumn In g.Columns.OfType(Of DataGridViewComboBoxColumn)()
                Dim t As DataGridViewComboBoxCell = CType(c.CellTemplate, DataGridViewComboBoxCell)
                Dim cell As New ListCell
                cell.DataSource = t.DataSource
                cell.ValueMember = t.ValueMember
                cell.DisplayMember = t.DisplayMember
                cell.DisplayStyle = t.DisplayStyle
                cell.FlatStyle = t.FlatStyle
                cell.Style = t.Style
                If t.DataSource Is Nothing Then cell.Items.AddRange(t.Items.Cast(Of Object).ToArray())
                c.CellTemplate = cell
            Next
            For Each c As DataGridViewTextBoxColumn In g.Columns.OfType(Of DataGridViewTextBoxColumn)()
                c.CellTemplate = New TextCell With {.MaxInputLength = CType(c.CellTemplate, DataGridViewTextBoxCell).MaxInputLength, .Style = c.CellTemplate.Style}
            Next
            ' Mono's column never raised Disposed, which screens save on when they close.
            Dim columns As DataGridViewColumn() = g.Columns.Cast(Of DataGridViewColumn)().ToArray()
            AddHandler g.Disposed, Sub()
                                       For Each c As DataGridViewColumn In columns
                                           Dim handlers As [Delegate] = CType(GetType(DataGridViewColumn).GetField("Disposed", Hidden).GetValue(c), [Delegate])
                                           If handlers IsNot Nothing Then handlers.DynamicInvoke(c, EventArgs.Empty)
                                       Next
                                   End Sub
            If g.DataSource IsNot Nothing AndAlso g.AllowUserToAddRows AndAlso Not g.ReadOnly Then mended.Add(New MonoGrid(g))
        Next
        AddHandler screen.Load, Sub()
                                    Follow(screen)
                                    BindOnChange(screen)
                                End Sub
        ' A tool bar button takes no focus, so the screen's Validate() before its save would be all that commits the cell:
        ' the grids are settled before the button's own Click handlers run, the new row typed into committed but for the
        ' navigator's Delete, which takes that row away.
        For Each bar As ToolStrip In screen.Controls.OfType(Of ToolStrip)()
            For Each item As ToolStripItem In bar.Items
                Dim events As EventHandlerList = CType(GetType(Component).GetProperty("Events", Hidden).GetValue(item, Nothing), EventHandlerList)
                Dim k As Object = GetType(ToolStripItem).GetField("ClickEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
                Dim handlers As [Delegate] = events(k)
                If handlers Is Nothing Then Continue For
                events.RemoveHandler(k, handlers)
                events.AddHandler(k, New EventHandler(Sub() mended.ForEach(Sub(m) m.Settle(item IsNot TryCast(bar, BindingNavigator)?.DeleteItem))))
                events.AddHandler(k, handlers)
            Next
        Next
        ' Nor did the grid lose the focus to the button that closes the screen, whose saves on closing missed the cell.
        AddHandler screen.FormClosing, Sub() mended.ForEach(Sub(m) m.Settle(True))
    End Sub

    ''' <summary>The AutoScaleDimensions the screen's InitializeComponent sets (Me.AutoScaleDimensions = New SizeF(w, h)),
    ''' which Mono replaced by the current ones as it scaled the screen.</summary>
    Private Shared Function Designed(ByVal screen As Form) As SizeF
        Dim init As MethodInfo = screen.GetType().GetMethod("InitializeComponent", Hidden Or BindingFlags.Public)
        If init Is Nothing Then Return screen.AutoScaleDimensions
        Dim il As Byte() = init.GetMethodBody().GetILAsByteArray()
        Dim setter As MethodInfo = GetType(ContainerControl).GetProperty("AutoScaleDimensions").GetSetMethod()
        ' ldc.r4 w, ldc.r4 h, newobj SizeF::.ctor, callvirt set_AutoScaleDimensions
        For i As Integer = 0 To il.Length - 20
            If il(i) = &H22 AndAlso il(i + 5) = &H22 AndAlso il(i + 10) = &H73 AndAlso (il(i + 15) = &H6F OrElse il(i + 15) = &H28) _
                AndAlso setter.Equals(init.Module.ResolveMethod(BitConverter.ToInt32(il, i + 16))) Then
                Return New SizeF(BitConverter.ToSingle(il, i + 1), BitConverter.ToSingle(il, i + 6))
            End If
        Next
        Return screen.AutoScaleDimensions
    End Function

    ''' <summary>Mono's EndCurrentEdit does not pull the bound controls' values (Windows' does, so a value set in code or
    ''' typed into a box still focused is saved there): the boxes of a loaded screen write to their row as they change.</summary>
    Private Shared Sub BindOnChange(ByVal parent As Control)
        For Each c As Control In parent.Controls
            For Each b As Binding In c.DataBindings
                If b.DataSourceUpdateMode = DataSourceUpdateMode.OnValidation Then
                    b.DataSourceUpdateMode = DataSourceUpdateMode.OnPropertyChanged
                    BindingFirst(c, b.PropertyName & "ChangedEvent")
                End If
            Next
            BindOnChange(c)
        Next
    End Sub

    ''' <summary>A bound drop-down of a loaded screen has its list's current item chosen, as on Windows (Mono showed it
    ''' and chose none, so SelectedValue was Nothing).</summary>
    Private Shared Sub Follow(ByVal parent As Control)
        For Each c As Control In parent.Controls
            Dim box As ComboBox = TryCast(c, ComboBox)
            If box IsNot Nothing AndAlso box.DataSource IsNot Nothing AndAlso box.SelectedIndex = -1 Then
                Dim list As CurrencyManager = CType(box.BindingContext(box.DataSource), CurrencyManager)
                If list.Position >= 0 AndAlso list.Position < box.Items.Count Then box.SelectedIndex = list.Position
            End If
            Follow(c)
        Next
    End Sub

    ''' <summary>The binding writes the new value before the screen's own handlers of the change save the row.</summary>
    Private Shared Sub BindingFirst(ByVal c As Control, ByVal key As String)
        Dim field As FieldInfo = Nothing
        Dim t As Type = c.GetType()
        Do While field Is Nothing AndAlso t IsNot Nothing
            field = t.GetField(key, BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.DeclaredOnly)
            t = t.BaseType
        Loop
        If field Is Nothing Then Return
        Dim events As EventHandlerList = CType(GetType(Component).GetProperty("Events", Hidden).GetValue(c, Nothing), EventHandlerList)
        Dim k As Object = field.GetValue(Nothing)
        Dim handlers As [Delegate] = events(k)
        If handlers Is Nothing Then Return
        events.RemoveHandler(k, handlers)
        events.AddHandler(k, [Delegate].Combine(handlers.GetInvocationList().OrderBy(Function(d) If(TypeOf d.Target Is Binding, 0, 1)).ToArray()))
    End Sub

    Private Sub New(ByVal g As DataGridView)
        grid = g
        enterHandlers = Take("RowEnterEvent")
        leaveHandlers = Take("RowLeaveEvent")
        removedHandlers = Take("RowsRemovedEvent")
        AddHandler g.DataBindingComplete, AddressOf Bound
        AddHandler g.RowsRemoved, AddressOf RowsRemoved
        AddHandler g.RowLeave, AddressOf RowLeft
        AddHandler g.RowEnter, AddressOf RowEntered
        AddHandler g.CellBeginEdit, AddressOf BeginEdit
        AddHandler g.CellValueChanged, Sub(s, e) Touch(e.RowIndex)
        AddHandler g.Leave, Sub() Settle()
        ' Mono's Escape takes the editing control away with the focus in it, and the focus went nowhere (Mono made the
        ' screen's first control its active one, unfocused), so the grid took no keys till clicked: once the key is done,
        ' the grid gets the focus back where no control of the active screen has it, as on Windows.
        AddHandler g.EditingControlShowing, Sub(s, e) AddHandler e.Control.Disposed, Sub() If Not g.Disposing AndAlso Not g.IsDisposed Then g.BeginInvoke(New MethodInvoker(AddressOf Refocus))
        ' Nor did a click give it the focus where no control of its screen had it (after a screen's message box).
        AddHandler g.MouseDown, Sub() If Not g.ContainsFocus Then g.Focus()
        ' Mono's Delete key took the selected rows' items from the list, and the grid, following the list, lost its current
        ' cell (one row off: what was typed next went to the row below): the key takes the rows from the grid, as Windows'
        ' does and the screens' Delete buttons do, before Mono's key, which then finds none selected. Each row is asked for
        ' with UserDeletingRow and told of with UserDeletedRow, as on Windows (Mono raised neither, so the screens'
        ' confirmations never showed); a row kept is left unselected, for Mono's key, and the grid keeps the keys after the
        ' screen's question (Mono gave the focus back to none).
        AddHandler g.KeyDown, Sub(s, e)
                                  If e.KeyCode <> Keys.Delete OrElse Not g.AllowUserToDeleteRows Then Return
                                  For Each r As DataGridViewRow In g.SelectedRows.Cast(Of DataGridViewRow)().Where(Function(x) Not x.IsNewRow).ToList()
                                      Dim ask As New DataGridViewRowCancelEventArgs(r)
                                      Raise("OnUserDeletingRow", ask)
                                      If ask.Cancel Then
                                          r.Selected = False
                                      Else
                                          ' A new row the data refused is not checked again as Mono moves the cursor off it.
                                          If r Is pending Then touched = False
                                          g.Rows.Remove(r)
                                          Raise("OnUserDeletedRow", New DataGridViewRowEventArgs(r))
                                      End If
                                  Next
                                  g.Focus()
                              End Sub
    End Sub

    ''' <summary>The grid takes the focus where no control of its screen, the active one, has it.</summary>
    Private Sub Refocus()
        Dim screen As Form = grid.FindForm()
        If Not grid.IsDisposed AndAlso screen IsNot Nothing AndAlso screen.MdiParent?.ActiveMdiChild Is screen AndAlso Not screen.ContainsFocus Then grid.Focus()
    End Sub

    ''' <summary>The screen's own handlers of a row event, taken from the grid to be called when the row changes.</summary>
    Private Function Take(ByVal key As String) As [Delegate]
        Dim events As EventHandlerList = CType(GetType(Component).GetProperty("Events", Hidden).GetValue(grid, Nothing), EventHandlerList)
        Dim k As Object = GetType(DataGridView).GetField(key, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim handlers As [Delegate] = events(k)
        If handlers IsNot Nothing Then events.RemoveHandler(k, handlers)
        Return handlers
    End Function

    ''' <summary>The grid, bound to a list, shows each item once: Mono's DataView told of a new item again when it was
    ''' committed, and the grid showed it twice.</summary>
    Private Sub Bound(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs)
        Dim shows As ListChangedEventHandler = CType([Delegate].CreateDelegate(GetType(ListChangedEventHandler), grid, "OnListChanged"), ListChangedEventHandler)
        If list IsNot Nothing Then RemoveHandler list.ListChanged, AddressOf ListChanged
        list = CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager)
        RemoveHandler list.ListChanged, shows
        AddHandler list.ListChanged, AddressOf ListChanged
        Unedit()
    End Sub

    ''' <summary>Mono's CurrencyManager began an edit of the first item a filled list gets, so what the screens wrote
    ''' into that row stayed proposed and their saves left it out: no edit is begun there, as on Windows.</summary>
    Private Sub Unedit()
        Dim item As DataRowView = If(list.Position >= 0 AndAlso list.Position < list.Count, TryCast(list.List(list.Position), DataRowView), Nothing)
        If item IsNot Nothing AndAlso item.IsEdit AndAlso Not item.IsNew Then item.CancelEdit()
    End Sub

    Private Sub ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
        If e.ListChangedType = ListChangedType.ItemDeleted Then deleted = True
        If removing Then Return
        Dim placeholder As DataGridViewRow = CType(GetType(DataGridView).GetField("editing_row", Hidden).GetValue(grid), DataGridViewRow)
        If e.ListChangedType = ListChangedType.ItemAdded AndAlso grid.Rows.Count - If(grid.Rows.Contains(placeholder), 1, 0) >= list.Count Then Return
        relaying = True
        Try
            GetType(DataGridView).GetMethod("OnListChanged", Hidden).Invoke(grid, New Object() {sender, e})
        Finally
            relaying = False
        End Try
        If e.ListChangedType = ListChangedType.Reset Then Unedit()
    End Sub

    Private Function Count() As Integer
        Return CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager).Count
    End Function

    ''' <summary>RowsRemoved, raised when an item left the list: Mono raised it too when it took its new-records row away,
    ''' and the screens that save on it wrote the row being added before its values. A row the user deleted (the Delete
    ''' key, a screen's Rows.Remove) takes its item out of the list, as on Windows (Mono left the item there).</summary>
    Private Sub RowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs)
        Dim list As IList = CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager).List
        Dim placeholder As DataGridViewRow = CType(GetType(DataGridView).GetField("editing_row", Hidden).GetValue(grid), DataGridViewRow)
        ' One row at a time, as the user deletes them (the grid's rows all go at once as it is cleared or closed).
        If Not relaying AndAlso e.RowCount = 1 AndAlso Not grid.Disposing AndAlso Not grid.IsDisposed AndAlso grid.Rows.Count - If(grid.Rows.Contains(placeholder), 1, 0) < list.Count AndAlso e.RowIndex < list.Count Then
            removing = True
            Try
                If list(e.RowIndex) Is pendingItem Then
                    pending = Nothing
                    pendingItem = Nothing
                End If
                ' The item's row is deleted, as Windows' grid does (the list's RemoveAt cancelled the new item being added
                ' too), and the grid, taking its row away, keeps its current cell.
                Dim item As DataRowView = TryCast(list(e.RowIndex), DataRowView)
                Quietly(Sub()
                            If item IsNot Nothing AndAlso Not item.IsNew Then item.Row.Delete() Else list.RemoveAt(e.RowIndex)
                        End Sub)
            Finally
                removing = False
            End Try
            ' Mono moved the current cell onto the row below before it took the row away, and kept that row's old index as
            ' the current cell's address (one row off: what was typed next went to the row below, and Tab led there).
            If grid.CurrentCell IsNot Nothing AndAlso grid.CurrentCellAddress.Y <> grid.CurrentCell.RowIndex Then
                GetType(DataGridView).GetField("currentCellAddress", Hidden).SetValue(grid, New Point(grid.CurrentCell.ColumnIndex, grid.CurrentCell.RowIndex))
                ' An edit the move began (EditOnEnter) on the row for new records, which holds no item, is not committed there
                ' (the last purchase order taken with the Delete key: the screen's DataError, twice).
                If grid.IsCurrentCellInEditMode AndAlso grid.CurrentCell.RowIndex >= list.Count Then grid.CancelEdit()
                If grid.IsCurrentCellInEditMode AndAlso grid.EndEdit() Then grid.BeginEdit(True)
            End If
            ' The list cancels its new item as its last row goes: the grid's row for that item goes too, and a new item is
            ' added once the grid is done.
            If pendingItem IsNot Nothing AndAlso Not pendingItem.IsNew AndAlso pendingItem.Row.RowState = DataRowState.Detached Then
                Dim at As Integer = grid.Rows.IndexOf(pending)
                pending = Nothing
                pendingItem = Nothing
                ' Mono, moving the current cell onto the new-records row as it takes that row away, adds no row of its own
                ' (its own took the new-records row away under the move: ArgumentOutOfRange ended the app, as the Delete
                ' key took an opening balance with a new row below).
                GetType(DataGridView).GetField("new_row_editing", Hidden).SetValue(grid, True)
                If at >= 0 Then ListChanged(grid.BindingContext(grid.DataSource, grid.DataMember), New ListChangedEventArgs(ListChangedType.ItemDeleted, at))
                GetType(DataGridView).GetField("new_row_editing", Hidden).SetValue(grid, False)
                Dim column As Integer = If(grid.CurrentCell Is Nothing, 0, grid.CurrentCell.ColumnIndex)
                grid.BeginInvoke(New MethodInvoker(Sub() If pending Is Nothing AndAlso grid.CurrentRow IsNot Nothing AndAlso grid.CurrentRow.Index >= Count() Then AddItem(column)))
            End If
        End If
        If Not deleted Then Return
        deleted = False
        If removedHandlers Is Nothing Then Return
        ' A new row left untouched is kept out of the screen's save on RowsRemoved (its EndEdit committed it: a blank row).
        Dim position As Integer = If(pending IsNot Nothing AndAlso Not touched, CInt(listPosition.GetValue(Me.list)), -1)
        If position <> -1 Then listPosition.SetValue(Me.list, -1)
        Try
            removedHandlers.DynamicInvoke(grid, e)
        Finally
            If position <> -1 Then listPosition.SetValue(Me.list, position)
        End Try
    End Sub

    Private Sub Raise(ByVal name As String, ByVal e As EventArgs)
        GetType(DataGridView).GetMethod(name, Hidden).Invoke(grid, New Object() {e})
    End Sub

    ''' <summary>Nothing is typed into the new-records row itself: the current cell moves onto the new item, at once
    ''' where a key was typed before the move, and the edit begins there (the key then goes to it).</summary>
    Private Sub BeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)
        If grid.Rows.Count - 1 = e.RowIndex AndAlso e.RowIndex >= Count() Then
            e.Cancel = True
            If moveTo IsNot Nothing Then
                Move()
                grid.BeginEdit(True)
            ElseIf pending Is Nothing Then
                ' The row was left current with no new item (one dropped before a save): the item is added after.
                Dim column As Integer = e.ColumnIndex
                grid.BeginInvoke(New MethodInvoker(Sub() If pending Is Nothing AndAlso moveTo Is Nothing AndAlso grid.CurrentRow IsNot Nothing AndAlso grid.CurrentRow.Index >= Count() Then AddItem(column)))
            End If
        End If
    End Sub

    Private Sub Touch(ByVal rowIndex As Integer)
        If Not defaulting AndAlso pending IsNot Nothing AndAlso rowIndex >= 0 AndAlso rowIndex = grid.Rows.IndexOf(pending) Then touched = True
    End Sub

    ''' <summary>The row for new records is entered: the list gets its new item here, with the new-records row kept
    ''' below it (Mono took that row away first, lost its current cell to its own moves and added the item twice). The
    ''' screen's DefaultValuesNeeded gives the item its defaults, and the current cell moves onto it once Mono is done
    ''' with the move (till then Mono is told that a row is being added, so it adds none of its own).</summary>
    Private Sub AddItem(ByVal column As Integer)
        Dim list As CurrencyManager = CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager)
        ' The current cell stays on the new-records row.
        Dim added As Boolean
        Quietly(Sub()
                    added = Commit(list.Position, column)
                    If added Then list.AddNew()
                End Sub)
        If Not added Then Return
        GetType(DataGridView).GetField("new_row_editing", Hidden).SetValue(grid, True)
        pending = grid.Rows(list.Position)
        pendingItem = TryCast(list.Current, DataRowView)
        touched = False
        defaulting = True
        Try
            Raise("OnDefaultValuesNeeded", New DataGridViewRowEventArgs(pending))
        Finally
            defaulting = False
        End Try
        MoveLater(pending.Cells(column))
    End Sub

    ''' <summary>The current cell moves to the cell once Mono is done with its own move (till then Mono is told that a
    ''' row is being added, so it adds none of its own).</summary>
    Private Sub MoveLater(ByVal cell As DataGridViewCell)
        GetType(DataGridView).GetField("new_row_editing", Hidden).SetValue(grid, True)
        moveTo = cell
        moveFrom = grid.CurrentRow
        grid.BeginInvoke(New MethodInvoker(AddressOf Move))
    End Sub

    Private Sub Move()
        Dim cell As DataGridViewCell = moveTo
        If cell Is Nothing Then Return
        moveTo = Nothing
        GetType(DataGridView).GetField("new_row_editing", Hidden).SetValue(grid, False)
        ' Unless the user moved on or took the row away (the Delete key on a row the data refused) meanwhile.
        If cell.RowIndex < 0 OrElse grid.CurrentRow Is cell.OwningRow OrElse Not grid.Rows.Contains(cell.OwningRow) Then Return
        If grid.CurrentRow IsNot Nothing AndAlso grid.CurrentRow IsNot moveFrom AndAlso grid.CurrentRow.Index < Count() Then Return
        adding = True
        Try
            grid.CurrentCell = cell
            ' Where the screen's SelectionChanged moved on to a hidden cell (Form7 after Enter), the grid has no current cell:
            ' the cell stays current, as on Windows, which refuses that move.
            If grid.CurrentCell Is Nothing Then grid.CurrentCell = cell
            ' Where the screen moved the cursor on at once (the details screens' SelectionChanged after Enter) and the new item
            ' is untouched, it goes, as Windows' grid cancels a new row left so.
            If grid.CurrentRow IsNot cell.OwningRow AndAlso cell.OwningRow Is pending AndAlso Not touched Then Drop() Else CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager).Position = cell.RowIndex
        Finally
            adding = False
        End Try
    End Sub

    ''' <summary>Commits the current item of the list, as Windows' grid does when the row is left; an item the data
    ''' refuses (a column that allows no nulls) raises DataError, as on Windows, where Mono's exception ended the app.</summary>
    Private Function Commit(ByVal row As Integer, ByVal column As Integer) As Boolean
        Try
            CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager).EndCurrentEdit()
            Return True
        Catch ex As Exception When TypeOf ex Is DataException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException
            Dim events As EventHandlerList = CType(GetType(Component).GetProperty("Events", Hidden).GetValue(grid, Nothing), EventHandlerList)
            If events(GetType(DataGridView).GetField("DataErrorEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)) Is Nothing Then
                ' Windows' dialog where the screen handles no DataError (Mono's showed only the event's type name).
                MessageBox.Show("The following exception occurred in the DataGridView:" & vbCrLf & vbCrLf & ex.ToString() & vbCrLf & vbCrLf &
                                "To replace this default dialog please handle the DataError event.", "DataGridView Default Error Dialog")
                ' The grid keeps the keys after it (Mono gave the focus back to none).
                grid.Focus()
            Else
                GetType(DataGridView).GetMethod("OnDataError", Hidden, Nothing, New Type() {GetType(Boolean), GetType(DataGridViewDataErrorEventArgs)}, Nothing) _
                    .Invoke(grid, New Object() {False, New DataGridViewDataErrorEventArgs(ex, column, row, DataGridViewDataErrorContexts.Commit)})
            End If
            Return False
        End Try
    End Function

    ''' <summary>Runs what changes the list without the grid following the list's position with its current cell
    ''' (Mono moved it while the grid was moving it elsewhere, and lost the move).</summary>
    Private Sub Quietly(ByVal change As Action)
        Dim list As CurrencyManager = CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager)
        Dim follow As EventHandler = CType([Delegate].CreateDelegate(GetType(EventHandler), grid, "OnListPositionChanged"), EventHandler)
        RemoveHandler list.PositionChanged, follow
        Try
            change()
        Finally
            AddHandler list.PositionChanged, follow
        End Try
    End Sub

    Private Sub RowLeft(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Not the moves Mono makes as the grid follows the list.
        If Not adding AndAlso Not relaying AndAlso e.RowIndex >= 0 AndAlso e.RowIndex < grid.Rows.Count AndAlso left Is Nothing Then
            left = grid.Rows(e.RowIndex)
            leftArgs = e
        End If
        ' Mono's grid commits the list's current item as the row changes, before RowEnter, where the new row is checked and
        ' committed or, left untouched, dropped (that commit ended the app where a column allows no nulls): the new item is
        ' kept from it, and the grid from following the list's position, till the row is entered.
        If Not adding AndAlso Not relaying AndAlso Not parked AndAlso pending IsNot Nothing AndAlso e.RowIndex = grid.Rows.IndexOf(pending) Then
            parked = True
            RemoveHandler list.PositionChanged, CType([Delegate].CreateDelegate(GetType(EventHandler), grid, "OnListPositionChanged"), EventHandler)
            listPosition.SetValue(list, -1)
        End If
    End Sub

    Private Sub Unpark()
        If Not parked Then Return
        parked = False
        AddHandler list.PositionChanged, CType([Delegate].CreateDelegate(GetType(EventHandler), grid, "OnListPositionChanged"), EventHandler)
        If CInt(listPosition.GetValue(list)) = -1 AndAlso pending IsNot Nothing Then listPosition.SetValue(list, grid.Rows.IndexOf(pending))
    End Sub

    ''' <summary>The row events, raised when the row changes: a new row left untouched is dropped, and a row the screen's
    ''' check refuses or the data can't take keeps the current cell, as on Windows.</summary>
    Private Sub RowEntered(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        Unpark()
        If adding Then Return
        Dim entered As DataGridViewRow = grid.Rows(e.RowIndex)
        Dim was As DataGridViewRow = left
        left = Nothing
        If was Is entered Then Return
        ' A row Mono took away keeps its Index.
        Dim at As Integer = If(was Is Nothing, -1, grid.Rows.IndexOf(was))
        If at >= 0 Then
            If was Is pending AndAlso Not touched Then
                Drop()
                left = Nothing
            Else
                ' IsCurrentRowDirty, which the screens ask while the row is validated, is Mono's IsCurrentCellDirty: here
                ' it tells whether the row left has changes not yet saved, as on Windows.
                Dim item As DataRowView = TryCast(was.DataBoundItem, DataRowView)
                ' The new item is the list's current one while it is checked and committed.
                If was Is pending Then listPosition.SetValue(list, at)
                Dim dirty As FieldInfo = GetType(DataGridView).GetField("isCurrentCellDirty", Hidden)
                Dim check As New DataGridViewCellCancelEventArgs(leftArgs.ColumnIndex, at)
                dirty.SetValue(grid, item IsNot Nothing AndAlso (item.IsNew OrElse item.IsEdit OrElse item.Row.RowState <> DataRowState.Unchanged))
                Dim kept As Boolean
                Quietly(Sub()
                            Try
                                Raise("OnRowValidating", check)
                            Finally
                                dirty.SetValue(grid, False)
                            End Try
                            kept = check.Cancel
                            If kept Then Return
                            If leaveHandlers IsNot Nothing Then leaveHandlers.DynamicInvoke(grid, New DataGridViewCellEventArgs(leftArgs.ColumnIndex, at))
                            kept = Not Commit(at, leftArgs.ColumnIndex)
                            If Not kept Then CType(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager).Position = grid.Rows.IndexOf(entered)
                        End Sub)
                If kept Then
                    MoveLater(was.Cells(leftArgs.ColumnIndex))
                    Return
                End If
                If was Is pending Then pending = Nothing
            End If
        End If
        If grid.AllowUserToAddRows AndAlso grid.Rows.IndexOf(entered) >= Count() Then
            If relaying Then
                ' Mono moved the current cell as the grid followed the list: the item is added once it is done.
                grid.BeginInvoke(New MethodInvoker(Sub() If pending Is Nothing AndAlso grid.CurrentRow Is entered AndAlso entered.Index >= Count() Then AddItem(e.ColumnIndex)))
            Else
                AddItem(e.ColumnIndex)
            End If
        End If
        If enterHandlers IsNot Nothing AndAlso grid.Rows.IndexOf(entered) >= 0 Then enterHandlers.DynamicInvoke(grid, New DataGridViewCellEventArgs(e.ColumnIndex, grid.Rows.IndexOf(entered)))
    End Sub

    ''' <summary>Commits the cell being typed in and drops a new row left untouched, before a save; on closing or a tool bar
    ''' click, a new row typed into is committed, as Windows' grid does as it loses the focus, and one the data refuses is
    ''' dropped too (the screens' saves ended the app on it: a new fiscal year with only its Current box ticked).</summary>
    Private Sub Settle(Optional ByVal committing As Boolean = False)
        Move()
        grid.EndEdit()
        If committing AndAlso pending IsNot Nothing AndAlso touched AndAlso grid.CurrentRow Is pending AndAlso Not Commit(pending.Index, grid.CurrentCell.ColumnIndex) Then touched = False
        ' Current or not (the cursor may have landed on another row while the item was added).
        If pending IsNot Nothing AndAlso Not touched Then
            If grid.CurrentRow Is pending Then grid.CurrentCell = Nothing
            Unpark()
            left = Nothing
            Drop()
        End If
    End Sub

    Private Sub Drop()
        Dim item As DataRowView = pendingItem
        pending = Nothing
        pendingItem = Nothing
        If item Is Nothing Then Return
        If item.IsNew Then
            item.CancelEdit()
        ElseIf item.Row.RowState = DataRowState.Added Then
            item.Row.Delete()
        End If
    End Sub

    ''' <summary>A text cell left empty holds the style's DataSourceNullValue, as on Windows (Mono wrote an empty text,
    ''' which a number column refused and the screens took for a changed value).</summary>
    Private Class TextCell
        Inherits DataGridViewTextBoxCell

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            If cellStyle IsNot Nothing AndAlso Convert.ToString(formattedValue) = Convert.ToString(cellStyle.NullValue) Then Return cellStyle.DataSourceNullValue
            ' Text that is not of the column's type goes to CellValidating as typed, as on Windows, where the screens'
            ' checks refuse it with their message (Mono parsed it first and raised DataError, so they never ran).
            Try
                Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
            Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex.InnerException Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex.InnerException Is OverflowException
                Return formattedValue
            End Try
        End Function

        Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
            Return Unchanged(Me, rowIndex, value) OrElse MyBase.SetValue(rowIndex, value)
        End Function
    End Class

    ''' <summary>A cell given the value it holds keeps it without CellValueChanged, as on Windows (Mono raised it
    ''' again, and a screen that ends the edit from CellValueChanged recursed without end).</summary>
    Private Shared Function Unchanged(ByVal cell As DataGridViewCell, ByVal rowIndex As Integer, ByVal value As Object) As Boolean
        Return cell.DataGridView IsNot Nothing AndAlso rowIndex >= 0 AndAlso Object.Equals(cell.Value, value)
    End Function

    ''' <summary>A drop-down cell that shows its list's DisplayMember for the bound value and parses the chosen text
    ''' back into the ValueMember, as on Windows.</summary>
    Private Class ListCell
        Inherits DataGridViewComboBoxCell

        Private Function List() As IList
            If DataGridView Is Nothing OrElse DataSource Is Nothing OrElse String.IsNullOrEmpty(ValueMember) OrElse String.IsNullOrEmpty(DisplayMember) Then Return Nothing
            Return CType(DataGridView.BindingContext(DataSource), CurrencyManager).List
        End Function

        Private Shared Function Member(ByVal item As Object, ByVal name As String) As Object
            Dim p As PropertyDescriptor = TypeDescriptor.GetProperties(item)(name)
            Return If(p Is Nothing, Nothing, p.GetValue(item))
        End Function

        Protected Overrides Function GetFormattedValue(ByVal value As Object, ByVal rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, ByVal valueTypeConverter As TypeConverter, ByVal formattedValueTypeConverter As TypeConverter, ByVal context As DataGridViewDataErrorContexts) As Object
            Dim items As IList = List()
            If items IsNot Nothing AndAlso value IsNot Nothing AndAlso Not IsDBNull(value) Then
                For Each item As Object In items
                    If Convert.ToString(Member(item, ValueMember)) = Convert.ToString(value) Then Return Convert.ToString(Member(item, DisplayMember))
                Next
            End If
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function

        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle, ByVal formattedValueTypeConverter As TypeConverter, ByVal valueTypeConverter As TypeConverter) As Object
            Dim items As IList = List()
            If items IsNot Nothing Then
                For Each item As Object In items
                    If Convert.ToString(Member(item, DisplayMember)) = Convert.ToString(formattedValue) Then Return Member(item, ValueMember)
                Next
            End If
            ' Nothing chosen leaves the cell empty (Mono wrote an empty text, and a new row opened and left so was saved).
            If cellStyle IsNot Nothing AndAlso Convert.ToString(formattedValue) = Convert.ToString(cellStyle.NullValue) Then Return cellStyle.DataSourceNullValue
            Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)
        End Function

        Protected Overrides Function SetValue(ByVal rowIndex As Integer, ByVal value As Object) As Boolean
            Return Unchanged(Me, rowIndex, value) OrElse MyBase.SetValue(rowIndex, value)
        End Function

        Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
            MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
            Dim items As IList = List()
            If items Is Nothing Then Return
            ' The drop-down lists the texts the cell parses (Mono's ComboBox missed the DisplayMember of a list from a
            ' BindingSource over another one), with the cell's own text chosen.
            Dim box As ComboBox = CType(DataGridView.EditingControl, ComboBox)
            box.DataSource = Nothing
            box.DisplayMember = ""
            box.ValueMember = ""
            box.Items.Clear()
            box.Items.AddRange(items.Cast(Of Object).Select(Function(item) Convert.ToString(Member(item, DisplayMember))).ToArray())
            box.Text = Convert.ToString(initialFormattedValue)
        End Sub
    End Class
End Class
End Namespace
