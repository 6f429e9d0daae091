' Stands in for what the .NET Framework's DataGridView does when a row is left with Tab / Enter (Enter is Tab in the
' project's grids unless they move down, src/DataGridViewEX.vb) or by a new DataSource, and Mono's leaves out:
' - Tab goes to the next visible cell in display order, after the last one to the first visible cell of the next row
'   (the row is left and validated), and from the last cell out of the grid; Mono's went by column index to a hidden
'   column and cleared the current cell unvalidated (a remark ended with Enter in view 2 was not saved);
' - Enter in the last row of a grid that moves down only commits the edit, here the .NET way (CommitTextEdit in
'   DataGridViewCommit.vb); Mono's EndEdit parsed the text as the column's type (view 1's final split time was lost);
' - a new DataSource first clears the current cell with validation (.NET: CurrentCell = Nothing), so the row's edit is
'   validated (RowValidated) instead of dropped (view 1's race grid unbinds the split-time grid in RowEnter);
' - RowEnter is raised with CurrentCell / CurrentRow still the ones left, as .NET raises it before the move (Mono moved
'   them first, so the split time was written for the next race row); when a list is reset (a new filter), Mono enters
'   the list's position in its old rows before it rebuilds them: that RowEnter is not raised (the award dialog's preview
'   worker read a dropped row: "Object reference not set"), only the one in the new rows, as .NET raises it once;
' - a column given a DisplayIndex goes there and the columns between its old and new place move by one, as in .NET;
'   Mono's sorts the columns by DisplayIndex, the moved one and the one already there in either order (of 特別資格 and
'   備考 put last in turn, view 6's last program stood after them).
' Only under Mono.
Partial Public Class DataGridViewEX

    Private _RowLeft As DataGridViewCell
    Private Shared ReadOnly FIELD_CURRENT_ADDRESS As Reflection.FieldInfo = GetType(DataGridView).GetField("currentCellAddress", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)

    Protected Shadows Function ProcessTabKey(keyData As Keys) As Boolean
        If Not MONO_RUNTIME OrElse StandardTab OrElse CurrentCell Is Nothing OrElse (keyData And Keys.Control) = Keys.Control Then Return MyBase.ProcessTabKey(keyData)
        ' the edit is committed first; refused by validation, the cell stays (DataGridViewEscape.vb)
        If Not CommitTextEdit() Then Return True
        Dim back As Boolean = (keyData And Keys.Shift) = Keys.Shift
        Dim visible As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
        Dim intColumn As Integer = visible.IndexOf(Columns(CurrentCellAddress.X)) + If(back, -1, 1)
        Dim intRow As Integer = CurrentCellAddress.Y
        If intColumn < 0 OrElse intColumn >= visible.Count Then
            intRow = If(back, Rows.GetPreviousRow(intRow, DataGridViewElementStates.Visible), Rows.GetNextRow(intRow, DataGridViewElementStates.Visible))
            ' from the first / last cell the grid is left
            If intRow < 0 Then Return False
            intColumn = If(back, visible.Count - 1, 0)
        End If
        CurrentCell = Rows(intRow).Cells(visible(intColumn).Index)
        Return True
    End Function

    Private Shared ReadOnly FIELD_DISPLAY_INDEX As Reflection.FieldInfo = GetType(DataGridViewColumn).GetField("displayIndex", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
    Private Shared ReadOnly METHOD_SORT_COLUMNS As Reflection.MethodInfo = GetType(DataGridViewColumnCollection).GetMethod("RegenerateSortedList", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
    Private _DisplayIndexes As New Dictionary(Of DataGridViewColumn, Integer)

    Protected Overrides Sub OnColumnDisplayIndexChanged(e As DataGridViewColumnEventArgs)
        If MONO_RUNTIME AndAlso FIELD_DISPLAY_INDEX IsNot Nothing AndAlso METHOD_SORT_COLUMNS IsNot Nothing Then
            ' the order before (columns added since by their index), and the place asked for: one whose sorting gives Mono's
            ' order, the one beside rather than the one reached (Mono sorts the column last of two in a tie as often as not)
            Dim before As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) If(_DisplayIndexes.ContainsKey(c), _DisplayIndexes(c), c.Index)).ToList()
            Dim seen As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn).OrderBy(Function(c) c.DisplayIndex).ToList()
            For Each asked As Integer In {e.Column.DisplayIndex + 1, Math.Max(e.Column.DisplayIndex - 1, 0), e.Column.DisplayIndex}
                Dim sorted As List(Of DataGridViewColumn) = Columns.Cast(Of DataGridViewColumn).ToList()
                sorted.Sort(Function(a, b) If(a Is e.Column, asked, before.IndexOf(a)) - If(b Is e.Column, asked, before.IndexOf(b)))
                If Not sorted.SequenceEqual(seen) Then Continue For
                before.Remove(e.Column)
                before.Insert(Math.Min(asked, before.Count), e.Column)
                before.ForEach(Sub(c) FIELD_DISPLAY_INDEX.SetValue(c, before.IndexOf(c)))
                METHOD_SORT_COLUMNS.Invoke(Columns, Nothing)
                Exit For
            Next
            _DisplayIndexes = Columns.Cast(Of DataGridViewColumn).ToDictionary(Function(c) c, Function(c) c.DisplayIndex)
        End If
        MyBase.OnColumnDisplayIndexChanged(e)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        If MONO_RUNTIME AndAlso keyData = Keys.Escape AndAlso CancelNewRowEdit() Then Return True
        ' Enter in the last row of a grid that moves down: .NET only commits the edit (here the .NET way, not Mono's EndEdit)
        If MONO_RUNTIME AndAlso _CellMoveVertical AndAlso keyData = Keys.Enter AndAlso IsCurrentCellInEditMode AndAlso TypeOf EditingControl Is TextBox AndAlso
            Rows.GetNextRow(CurrentCellAddress.Y, DataGridViewElementStates.Visible) < 0 Then
            CommitTextEdit()
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Public Shadows Property DataSource As Object
        Get
            Return MyBase.DataSource
        End Get
        Set(value As Object)
            ' not while the row is being left, unless from the CellValueChanged of the commit that leaves it
            If MONO_RUNTIME AndAlso value IsNot MyBase.DataSource AndAlso CurrentCellAddress.Y >= 0 AndAlso (Not _RowLeaving OrElse _Committing) Then LeaveRow()
            MyBase.DataSource = value
        End Set
    End Property

    Protected Overrides Sub OnRowLeave(e As DataGridViewCellEventArgs)
        MyBase.OnRowLeave(e)
        ' Mono moves the current cell after this, then raises RowEnter
        If MONO_RUNTIME Then _RowLeft = CurrentCell
    End Sub

    Protected Overrides Sub OnRowEnter(e As DataGridViewCellEventArgs)
        Dim left As DataGridViewCell = _RowLeft
        _RowLeft = Nothing
        ' a list reset (a new filter): Mono enters the list's position in its old rows first, then again in the new ones
        Dim manager As CurrencyManager = If(MONO_RUNTIME AndAlso NewRowIndex < 0 AndAlso DataSource IsNot Nothing AndAlso BindingContext IsNot Nothing, TryCast(BindingContext(DataSource, DataMember), CurrencyManager), Nothing)
        If manager IsNot Nothing AndAlso manager.Count <> Rows.Count Then Return
        If left Is Nothing OrElse left.DataGridView IsNot Me OrElse left.RowIndex < 0 OrElse FIELD_CURRENT_CELL Is Nothing OrElse FIELD_CURRENT_ADDRESS Is Nothing Then
            MyBase.OnRowEnter(e)
            Return
        End If
        Dim cell As Object = FIELD_CURRENT_CELL.GetValue(Me)
        Dim address As Object = FIELD_CURRENT_ADDRESS.GetValue(Me)
        FIELD_CURRENT_CELL.SetValue(Me, left)
        FIELD_CURRENT_ADDRESS.SetValue(Me, New Point(left.ColumnIndex, left.RowIndex))
        Try
            MyBase.OnRowEnter(e)
        Finally
            ' unless a handler moved or cleared the current cell
            If FIELD_CURRENT_CELL.GetValue(Me) Is left Then
                FIELD_CURRENT_CELL.SetValue(Me, cell)
                FIELD_CURRENT_ADDRESS.SetValue(Me, address)
            End If
        End Try
    End Sub

    Protected Overrides Sub OnCurrentCellChanged(e As EventArgs)
        _RowLeft = Nothing
        MyBase.OnCurrentCellChanged(e)
    End Sub

End Class
