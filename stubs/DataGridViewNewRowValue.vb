' Stands in for the .NET Framework's DataGridViewCell.GetValue on the row being added: .NET gives the new row's
' default value only while the new row is not the current row, and the bound item's value once the user is in it
' (DefaultValuesNeeded has filled it). Mono gives the default value for the last row always, so after
' DefaultValuesNeeded the project's handlers read Nothing (dlgSetup's CheckDefaultData took the new master row
' for an initial one, "初期データの編集はできません。", and RowValidated did not insert it). The text box columns of
' the project's grids get a cell that reads the current new row from its bound item (see OnColumnAdded in
' DataGridViewCheckBoxNull.vb). .NET raises DefaultValuesNeeded before the new row becomes the current row, so
' in its handlers the new row still reads the default (Nothing); here the stand-in raises it after the move
' (DataGridViewRowEvents.vb), so the cell gives the default while it runs (dlgNew's program numbers compared
' the new row's DBNull and the wizard closed). Only under Mono.
Partial Public Class DataGridViewEX

    Private _DefaultValuesNeeding As Boolean = False

    Protected Overrides Sub OnDefaultValuesNeeded(e As DataGridViewRowEventArgs)
        _DefaultValuesNeeding = True
        Try
            MyBase.OnDefaultValuesNeeded(e)
        Finally
            _DefaultValuesNeeding = False
        End Try
    End Sub

    Private Class TextBoxCellNewRowValue
        Inherits DataGridViewTextBoxCell

        Protected Overrides Function GetValue(rowIndex As Integer) As Object
            Dim item As DataRowView = If(DataGridView Is Nothing OrElse OwningRow Is Nothing, Nothing, TryCast(OwningRow.DataBoundItem, DataRowView))
            If item IsNot Nothing AndAlso rowIndex = DataGridView.NewRowIndex AndAlso rowIndex = DataGridView.CurrentCellAddress.Y AndAlso
                Not CType(DataGridView, DataGridViewEX)._DefaultValuesNeeding AndAlso
                item.Row.Table.Columns.Contains(OwningColumn.DataPropertyName) Then Return item(OwningColumn.DataPropertyName)
            Return MyBase.GetValue(rowIndex)
        End Function
    End Class

End Class
