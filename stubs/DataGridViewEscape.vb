' Stands in for ESC and typing of the .NET Framework's DataGridView in the row being added (and ESC in a refused row), where Mono's fail:
' - typing into the row being added shows the new row below it at once, as in .NET, so the row is no longer the new
'   row when its text is validated (the wizard's class names were not checked);
' - ESC while a cell of that row is edited: Mono's CancelEdit drops the row being added, loses the current cell
'   and then reads it (NullReferenceException, the application closed); it also raised UserDeletedRow. As in .NET
'   the edit is cancelled and the row is the untouched new row again, dropped when it is left (DataGridViewRowEvents.vb);
' - ESC in a row being added that is not in edit mode but dirty (e.g. refused by RowValidating, whose message asks for
'   ESC): as in .NET the whole added row is cancelled in the list and the grid is back to its new row (Mono did nothing);
'   ESC while such a row is edited cancels only the edit, keeping the focus (Mono's CancelEdit lost it);
' - ESC in an existing row that is not in edit mode but dirty (refused by RowValidating): as in .NET the row's edit is
'   cancelled in the list and its stored values are back (Mono did nothing, so the refused value could not be left);
' - Tab (DataGridViewTab.vb) commits the edit first and stays in the cell when validation refuses it; with the new
'   row shown below, Enter in the row being added goes on to it (the row is validated and stored).
' Only under Mono.
Imports System.Reflection

Partial Public Class DataGridViewEX

    Private Shared ReadOnly METHOD_REMOVE_EDITING_ROW As MethodInfo = GetType(DataGridView).GetMethod("RemoveEditingRow", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private _TypedAddedRow As DataGridViewRow

    ''' <summary>追加途中の行に入力を始めたとき、.NET のようにその下に新しい行を出す（NotifyCurrentCellDirty から）</summary>
    Private Sub ShowNewRowBelow()
        If FIELD_NEW_ROW_EDITING Is Nothing OrElse Not IsCurrentCellInEditMode OrElse Not CBool(FIELD_NEW_ROW_EDITING.GetValue(Me)) OrElse CurrentRow Is Nothing _
            OrElse Not IsAddedRow(CurrentRow) OrElse CurrentCellAddress.Y <> NewRowIndex Then Return
        FIELD_NEW_ROW_EDITING.SetValue(Me, False)
        FIELD_EDITING_ROW.SetValue(Me, Nothing)
        METHOD_PREPARE_EDITING_ROW.Invoke(Me, New Object() {True, False})
        _TypedAddedRow = CurrentRow
    End Sub

    Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
        _TypedAddedRow = Nothing
        MyBase.OnCellEndEdit(e)
    End Sub

    ''' <summary>追加途中の行の ESC（DataGridViewTab.vb の ProcessCmdKey から）。処理したときは True</summary>
    Private Function CancelNewRowEdit() As Boolean
        If IsCurrentCellInEditMode AndAlso (CurrentCellAddress.Y = NewRowIndex OrElse IsAddedRow(CurrentRow)) AndAlso METHOD_SET_IN_EDIT_MODE IsNot Nothing Then
            ' Mono の CancelEdit（行ごと取り消して落ちる）は通さず、編集だけを取り消す
            Dim focused As Boolean = EditingControl.ContainsFocus
            ' 検証で断られた行は入力済みのまま（次の ESC で行ごと取り消す）
            Dim refused As Boolean = CurrentCellAddress.Y <> NewRowIndex AndAlso CurrentRow IsNot _TypedAddedRow
            METHOD_SET_IN_EDIT_MODE.Invoke(CurrentCell, New Object() {False})
            CurrentCell.DetachEditingControl()
            ' 入力で出た新しい行を除き、未入力の追加途中の行に戻す
            If CurrentRow Is _TypedAddedRow AndAlso METHOD_REMOVE_EDITING_ROW IsNot Nothing Then
                METHOD_REMOVE_EDITING_ROW.Invoke(Me, Nothing)
                FIELD_NEW_ROW_EDITING.SetValue(Me, True)
            End If
            _TypedAddedRow = Nothing
            If Not refused Then NotifyCurrentCellDirty(False)
            InvalidateRow(CurrentCellAddress.Y)
            If focused Then Focus()
            Return True
        ElseIf Not IsCurrentCellInEditMode AndAlso IsCurrentCellDirty AndAlso CurrentRow IsNot Nothing AndAlso IsAddedRow(CurrentRow) Then
            ' 編集を終えた追加途中の行（検証で断られた行）は、.NET のように行ごと取り消して新しい行に戻す
            Dim intColumn As Integer = CurrentCellAddress.X
            NotifyCurrentCellDirty(False)
            CType(CurrentRow.DataBoundItem, DataRowView).CancelEdit()
            ' Mono は消した行のセル（または Nothing）を現在のセルに残すので、新しい行に入り直す
            CurrentCell = Nothing
            CurrentCell = Rows(NewRowIndex).Cells(intColumn)
            Return True
        ElseIf Not IsCurrentCellInEditMode AndAlso IsCurrentCellDirty AndAlso CurrentRow IsNot Nothing AndAlso TypeOf CurrentRow.DataBoundItem Is DataRowView Then
            ' 検証で断られた既存の行は、.NET のように行の編集を取り消して保存済みの値に戻す
            NotifyCurrentCellDirty(False)
            CType(CurrentRow.DataBoundItem, DataRowView).CancelEdit()
            InvalidateRow(CurrentCellAddress.Y)
            Return True
        End If
        Return False
    End Function

End Class
