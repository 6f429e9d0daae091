' Stands in for the Delete key of the .NET Framework's DataGridView, which Mono's leaves short: .NET raises
' UserDeletingRow for each selected row (a handler may cancel it), removes each row not cancelled and raises
' UserDeletedRow; Mono removes the selected rows from the list without either event, so the project's handlers
' (which ask first and delete from the database) never ran and the row came back at the next rebuild.
' Only under Mono; the KeyDown handlers still run first, as in .NET.
' Also Rows.Remove on a bound grid (view 0's 所属の削除 menu): .NET removes the row from the bound list; Mono's
' removed only the grid row, and the list's row came back at the next click. The edit of the removed row is dropped.
' When the current row is removed, .NET enters the row that becomes current (a new row is added, DefaultValuesNeeded raised);
' Mono moves there while the row is still listed, leaves the address a row off and adds nothing: it is entered again after.
' A row the list dropped on Delete (a row being added, e.g. one rejected in dlgSetup; the last relay leg) stayed in Mono's grid
' as a blank row, validated at the next move; it is removed from the grid too.
' A key on a current cell that Mono left in a hidden column (dlgSetupStyleDetail's 種目ID: Delete emptied it and leaving
' the row closed the program) goes to the row's first visible cell, where .NET keeps the current cell.
Imports System.Reflection

Partial Public Class DataGridViewEX

    Private Shared ReadOnly FIELD_ALLOW_DELETE As FieldInfo = GetType(DataGridView).GetField("allowUserToDeleteRows", BindingFlags.Instance Or BindingFlags.NonPublic)

    Protected Overrides Function CreateRowsInstance() As DataGridViewRowCollection
        If Not MONO_RUNTIME Then Return MyBase.CreateRowsInstance()
        Return New BoundRowCollection(Me)
    End Function

    Private Class BoundRowCollection
        Inherits DataGridViewRowCollection

        Public Sub New(grid As DataGridView)
            MyBase.New(grid)
        End Sub

        Public Overrides Sub Remove(dataGridViewRow As DataGridViewRow)
            Dim grid As DataGridView = DataGridView
            Dim manager As CurrencyManager = If(grid.DataSource Is Nothing OrElse grid.BindingContext Is Nothing, Nothing, TryCast(grid.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager))
            If manager Is Nothing OrElse dataGridViewRow.IsNewRow OrElse dataGridViewRow.Index >= manager.Count Then
                MyBase.Remove(dataGridViewRow)
            Else
                ' 編集中の行の入力は、消す行といっしょに捨てる（Mono は消しながら現在のセルを動かし、消した行へ確定しようとした）
                If dataGridViewRow.Index = grid.CurrentCellAddress.Y Then
                    grid.CancelEdit()
                    grid.NotifyCurrentCellDirty(False)
                End If
                manager.RemoveAt(dataGridViewRow.Index)
                CType(grid, DataGridViewEX).EnterNewRowAfterRemove()
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Enters again the row that the removal made current, as .NET does (Mono moved there before the removal and added no row).
    ''' </summary>
    Private Sub EnterNewRowAfterRemove()
        If DataSource Is Nothing OrElse CurrentRow Is Nothing OrElse CurrentCellAddress.Y = CurrentRow.Index Then Return
        Dim cell As DataGridViewCell = CurrentRow.Cells(CurrentCellAddress.X)
        CurrentCell = Nothing
        CurrentCell = cell
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' .NET never keeps the current cell in a hidden column; Mono leaves it where the grid was bound (the first column)
        If MONO_RUNTIME AndAlso CurrentCell IsNot Nothing AndAlso Not CurrentCell.OwningColumn.Visible Then
            Dim first As DataGridViewColumn = Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).FirstOrDefault()
            If first IsNot Nothing Then CurrentCell = CurrentRow.Cells(first.Index)
        End If
        If Not MONO_RUNTIME OrElse FIELD_ALLOW_DELETE Is Nothing OrElse e.KeyData <> Keys.Delete OrElse Not AllowUserToDeleteRows OrElse IsCurrentCellInEditMode Then
            MyBase.OnKeyDown(e)
            Return
        End If
        ' Mono の ProcessDeleteKey（行を黙って消す）は通さない
        FIELD_ALLOW_DELETE.SetValue(Me, False)
        Try
            MyBase.OnKeyDown(e)
        Finally
            FIELD_ALLOW_DELETE.SetValue(Me, True)
        End Try
        For Each row As DataGridViewRow In SelectedRows.Cast(Of DataGridViewRow).ToList()
            If row.IsNewRow OrElse row.DataGridView IsNot Me Then Continue For
            Dim args As New DataGridViewRowCancelEventArgs(row)
            OnUserDeletingRow(args)
            ' 処理の中で表が作り直されたときは、もう消す行はない
            If args.Cancel OrElse row.DataGridView IsNot Me OrElse row.Index < 0 Then Continue For
            Dim manager As CurrencyManager = If(DataSource Is Nothing OrElse BindingContext Is Nothing, Nothing, TryCast(BindingContext(DataSource, DataMember), CurrencyManager))
            If manager IsNot Nothing Then manager.RemoveAt(row.Index) Else Rows.RemoveAt(row.Index)
            ' A row the list dropped that Mono's grid kept (a blank row) is removed from the grid too
            If row.DataGridView Is Me AndAlso row.Index >= 0 AndAlso Not row.IsNewRow AndAlso row.DataBoundItem Is Nothing AndAlso METHOD_REMOVE_ROW IsNot Nothing Then
                Dim intColumn As Integer = CurrentCellAddress.X
                Dim intRow As Integer = row.Index
                NotifyCurrentCellDirty(False)
                If intRow = CurrentCellAddress.Y Then CurrentCell = Nothing
                METHOD_REMOVE_ROW.Invoke(Rows, New Object() {intRow})
                If CurrentCell Is Nothing AndAlso intRow < Rows.Count AndAlso intColumn >= 0 Then CurrentCell = Rows(intRow).Cells(intColumn)
            End If
            EnterNewRowAfterRemove()
            OnUserDeletedRow(New DataGridViewRowEventArgs(row))
            e.Handled = True
        Next
    End Sub

End Class
