' Stand-in for the edit commit of the .NET Framework's DataGridView, which Mono's DataGridView lacks: Mono's
' CommitEdit runs the typed text through the column type's default conversion, raises CellValidating with the
' converted value and stores it; it never raises CellParsing. So "1:05.32" or an empty time ends in DataError,
' and the project's CellValidating / CellParsing handlers never see the typed text.
' On Mono, before a text edit of a DataGridViewEX is ended (the current cell moves, a mouse click, the grid is
' left: see DataGridViewRowEvents.vb), CommitTextEdit commits it the .NET way: CellValidating with the typed
' text, then CellParsing, the value stored, CellValidated, CellEndEdit. Mono's CommitEdit is then not reached.
' A choice from a combo box cell's list is committed the same way, its text turned into the list's ValueMember
' value as .NET's DataGridViewComboBoxCell.ParseFormattedValue does (Mono's parses the shown text as the cell's
' String type, so the ID column got the text and the choice never reached the database). In the row being added
' the edit is ended without Mono's CancelEdit (which drops the row) and the row becomes an ordinary row with a new
' row below it, as in .NET (before, Mono's CommitEdit parsed the shown text as the ID: DataError, the choice lost).
' A click on a row header makes the row's leftmost cell the current cell, as in .NET (Mono only selects the row).
' Also: as in .NET, no edit begins on a key release or on a key held with Ctrl or Alt (the shortcuts Ctrl+X / C / V),
' and the key that begins an edit begins it once, also when CellBeginEdit shows a message.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Reflection

Partial Public Class DataGridViewEX

    Private _Committing As Boolean = False
    Private Shared ReadOnly METHOD_SET_IN_EDIT_MODE As MethodInfo = GetType(DataGridViewCell).GetMethod("SetIsInEditMode", BindingFlags.Instance Or BindingFlags.NonPublic)

    ''' <summary>
    ''' 編集中の文字列を Windows と同じ順に確定する。CellValidating で取り消されたとき、変換できないときは False。
    ''' </summary>
    Friend Function CommitTextEdit() As Boolean
        If Type.GetType("Mono.Runtime") Is Nothing OrElse Not IsCurrentCellInEditMode OrElse TypeOf EditingControl IsNot TextBox AndAlso TypeOf EditingControl IsNot ComboBox _
            OrElse CurrentCell.RowIndex = NewRowIndex AndAlso CurrentRow.DataBoundItem Is Nothing Then Return True
        ' A handler that moves the cell or opens a window while the commit runs must not start Mono's commit.
        If _Committing Then Return False

        Dim cell As DataGridViewCell = CurrentCell
        Dim style As DataGridViewCellStyle = cell.InheritedStyle
        Dim formattedValue As Object = cell.EditedFormattedValue
        Dim dirty As Boolean = Not Object.Equals(formattedValue, cell.FormattedValue)
        Dim focused As Boolean = EditingControl.ContainsFocus
        Dim value As Object = cell.Value
        ' As in .NET, a cell without a type of its own has its column's (Mono's bound cells give Object).
        Dim valueType As Type = If(cell.OwningColumn.ValueType, cell.ValueType)
        Dim list As DataView = ComboList(cell)
        If list IsNot Nothing Then valueType = list.Table.Columns(CType(cell.OwningColumn, DataGridViewComboBoxColumn).ValueMember).DataType
        _Committing = True
        If dirty Then NotifyCurrentCellDirty(True)
        Try
            Dim eValidating As DataGridViewCellValidatingEventArgs = Activator.CreateInstance(GetType(DataGridViewCellValidatingEventArgs),
                BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {cell.ColumnIndex, cell.RowIndex, formattedValue}, Nothing)
            OnCellValidating(eValidating)
            If eValidating.Cancel Then
                If focused Then EditingControl.Focus()
                Return False
            End If

            If dirty Then
                ' The handler's value is kept when it is of the cell's type; otherwise the typed text is parsed, an
                ' empty text giving the data source's null.
                Dim eParsing As New DataGridViewCellParsingEventArgs(cell.RowIndex, cell.ColumnIndex, formattedValue, valueType, style)
                OnCellParsing(eParsing)
                ' The database stand-in reads Jet's Single columns as Double, so a Single from a handler is taken as
                ' that Double (through its shortest text, as the stand-in stores a Single).
                If TypeOf eParsing.Value Is Single AndAlso valueType Is GetType(Double) Then
                    eParsing.Value = Double.Parse(CSng(eParsing.Value).ToString("R", CultureInfo.InvariantCulture), CultureInfo.InvariantCulture)
                End If
                If eParsing.ParsingApplied AndAlso eParsing.Value IsNot Nothing AndAlso valueType IsNot Nothing AndAlso valueType.IsInstanceOfType(eParsing.Value) Then
                    value = eParsing.Value
                ElseIf list Is Nothing AndAlso Object.Equals(formattedValue, style.NullValue) Then
                    value = style.DataSourceNullValue
                Else
                    Try
                        value = If(list Is Nothing, cell.ParseFormattedValue(formattedValue, style, Nothing, Nothing), ParseComboValue(cell, list, formattedValue))
                    Catch ex As Exception
                        Dim eError As New DataGridViewDataErrorEventArgs(ex, cell.ColumnIndex, cell.RowIndex, DataGridViewDataErrorContexts.Commit)
                        OnDataError(False, eError)
                        If eError.ThrowException Then Throw
                        If focused Then EditingControl.Focus()
                        Return False
                    End Try
                End If
            End If
            ' 追加途中の行では Mono の CancelEdit は行ごと取り消すので、編集の終了（CancelEdit の前半）だけにする
            If cell.RowIndex = NewRowIndex AndAlso METHOD_SET_IN_EDIT_MODE IsNot Nothing Then
                METHOD_SET_IN_EDIT_MODE.Invoke(cell, New Object() {False})
                cell.DetachEditingControl()
            Else
                CancelEdit()
            End If
            ' A CellValueChanged handler may bind the grid anew (view 1's split times: the race grid moves on to the next
            ' race's laps); Mono then repaints the removed cell and fails. The commit ends there, the move is not made (the grid keeps the focus).
            Try
                If dirty Then cell.Value = value
            Catch ex As ArgumentOutOfRangeException When Not Rows.Contains(cell.OwningRow)
                If focused Then Focus()
                Return False
            End Try
            ' .NET では編集された追加行は通常の行になり、その下に新しい行が出る（現在のセルは動かない）
            If dirty AndAlso cell.RowIndex = NewRowIndex AndAlso METHOD_SET_IN_EDIT_MODE IsNot Nothing Then
                FIELD_NEW_ROW_EDITING.SetValue(Me, False)
                FIELD_EDITING_ROW.SetValue(Me, Nothing)
                METHOD_PREPARE_EDITING_ROW.Invoke(Me, New Object() {True, False})
            End If
        Finally
            _Committing = False
        End Try
        If focused Then Focus()
        OnCellValidated(New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex))
        OnCellEndEdit(New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex))
        Return True
    End Function

    ''' <summary>コンボボックスの列の一覧（DataView）。ValueMember のない列は Nothing</summary>
    Private Shared Function ComboList(cell As DataGridViewCell) As DataView
        Dim column As DataGridViewComboBoxColumn = TryCast(cell.OwningColumn, DataGridViewComboBoxColumn)
        If column Is Nothing OrElse column.ValueMember = "" Then Return Nothing
        Dim source As Object = column.DataSource
        If TypeOf source Is BindingSource Then source = CType(source, BindingSource).List
        If TypeOf source Is IListSource Then source = CType(source, IListSource).GetList()
        Return TryCast(source, DataView)
    End Function

    ''' <summary>表示の文字に当たる項目の ValueMember の値（空の文字は表示が Null の項目）。ない文字は FormatException</summary>
    Private Shared Function ParseComboValue(cell As DataGridViewCell, list As DataView, formattedValue As Object) As Object
        Dim column As DataGridViewComboBoxColumn = CType(cell.OwningColumn, DataGridViewComboBoxColumn)
        For Each item As DataRowView In list
            If Convert.ToString(item(If(column.DisplayMember = "", column.ValueMember, column.DisplayMember))) = Convert.ToString(formattedValue) Then Return item(column.ValueMember)
        Next
        If Object.Equals(formattedValue, cell.InheritedStyle.NullValue) Then Return cell.InheritedStyle.DataSourceNullValue
        Throw New FormatException("Formatted value of the cell has a wrong type.")
    End Function

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If Not CommitTextEdit() Then Return
        MyBase.OnMouseDown(e)
        ' .NET は行見出しを押すと行を選び、その行の左端のセルを現在のセルにする。Mono は行を選ぶだけで、現在のセル
        ' （Delete で空にされるセル）は前の行に残る
        Dim hit As HitTestInfo = HitTest(e.X, e.Y)
        If Type.GetType("Mono.Runtime") Is Nothing OrElse hit.Type <> DataGridViewHitTestType.RowHeader OrElse hit.RowIndex < 0 OrElse hit.RowIndex = CurrentCellAddress.Y _
            OrElse SelectionMode <> DataGridViewSelectionMode.RowHeaderSelect AndAlso SelectionMode <> DataGridViewSelectionMode.FullRowSelect Then Return
        Dim column As DataGridViewColumn = Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault()
        If column IsNot Nothing AndAlso SetCurrentCellAddressCore(column.Index, hit.RowIndex, True, False, True) Then Rows(hit.RowIndex).Selected = True
    End Sub

    ' Mono also begins an edit when a letter or digit key is released, or pressed with Ctrl or Alt (.NET does neither),
    ' and hands the key to the editing box, so Ctrl+X / C / V on a cell cut / copy / paste there too, after frmMain's
    ' own handlers.
    ' And under Mono the character of the key that begins an edit reached the grid inside a message box shown by
    ' CellBeginEdit, before the edit began, and began it a second time (the message twice, the key lost): while
    ' BeginEdit runs (DataGridViewRowEvents.vb) it is held, and typed into the cell once the edit has begun, as in
    ' .NET; dropped when the edit was refused.
    Private _KeyWithModifier As Boolean = False
    Private _HeldChar As Message? = Nothing

    Protected Overrides Function ProcessKeyEventArgs(ByRef m As Message) As Boolean
        Const WM_KEYUP As Integer = &H101, WM_SYSKEYUP As Integer = &H105, WM_CHAR As Integer = &H102
        If MONO_RUNTIME AndAlso _BeginningEdit AndAlso m.Msg = WM_CHAR Then
            _HeldChar = m
            Return True
        End If
        _KeyWithModifier = Not IsCurrentCellInEditMode AndAlso (m.Msg = WM_KEYUP OrElse m.Msg = WM_SYSKEYUP OrElse (ModifierKeys And (Keys.Control Or Keys.Alt)) <> Keys.None)
        Try
            Return MyBase.ProcessKeyEventArgs(m)
        Finally
            _KeyWithModifier = False
            Dim held As Message? = _HeldChar
            _HeldChar = Nothing
            If held.HasValue AndAlso IsCurrentCellInEditMode Then MyBase.ProcessKeyEventArgs(held.Value)
        End Try
    End Function

    Protected Overrides Sub OnCellBeginEdit(e As DataGridViewCellCancelEventArgs)
        If _KeyWithModifier Then
            e.Cancel = True
            Return
        End If
        MyBase.OnCellBeginEdit(e)
    End Sub

End Class
