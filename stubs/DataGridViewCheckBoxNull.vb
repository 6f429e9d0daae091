' Stands in for the .NET Framework's DataGridViewCheckBoxCell formatting, which Mono's leaves out: .NET formats a
' Null (DBNull) value as unchecked (FormattedValue False, Indeterminate for a three-state cell); Mono hands the
' DBNull back, so code that tests a check box cell's FormattedValue (the printable program's 団体 on an empty lane)
' fails. The check box columns of the project's grids get a cell that formats DBNull as .NET does (and the text
' box columns the cell of DataGridViewNewRowValue.vb). Only under Mono.
Partial Public Class DataGridViewEX

    Protected Overrides Sub OnColumnAdded(e As DataGridViewColumnEventArgs)
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso e.Column.CellTemplate IsNot Nothing AndAlso e.Column.CellTemplate.GetType() Is GetType(DataGridViewCheckBoxCell) Then
            e.Column.CellTemplate = New CheckBoxCellNullUnchecked With {.ThreeState = DirectCast(e.Column.CellTemplate, DataGridViewCheckBoxCell).ThreeState}
        ElseIf Type.GetType("Mono.Runtime") IsNot Nothing AndAlso e.Column.CellTemplate IsNot Nothing AndAlso e.Column.CellTemplate.GetType() Is GetType(DataGridViewTextBoxCell) Then
            e.Column.CellTemplate = New TextBoxCellNewRowValue   ' stubs/DataGridViewNewRowValue.vb
        End If
        MyBase.OnColumnAdded(e)
    End Sub

    Private Class CheckBoxCellNullUnchecked
        Inherits DataGridViewCheckBoxCell

        Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, valueTypeConverter As System.ComponentModel.TypeConverter, formattedValueTypeConverter As System.ComponentModel.TypeConverter, context As DataGridViewDataErrorContexts) As Object
            If value Is DBNull.Value Then value = Nothing
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function
    End Class

End Class
