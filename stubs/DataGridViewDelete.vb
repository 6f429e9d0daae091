' Stands in for the Delete key of the .NET Framework's DataGridView, which Mono's leaves short: .NET raises
' UserDeletingRow for each selected row (a handler may cancel it), removes each row not cancelled and raises
' UserDeletedRow; Mono removes the selected rows from the list without either event, so the project's handlers
' (which ask first and delete from the database) never ran and the row came back at the next rebuild.
' Only under Mono; the KeyDown handlers still run first, as in .NET.
Imports System.Reflection

Partial Public Class DataGridViewEX

    Private Shared ReadOnly FIELD_ALLOW_DELETE As FieldInfo = GetType(DataGridView).GetField("allowUserToDeleteRows", BindingFlags.Instance Or BindingFlags.NonPublic)

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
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
            OnUserDeletedRow(New DataGridViewRowEventArgs(row))
            e.Handled = True
        Next
    End Sub

End Class
