' Stands in for the keyboard entry of the Windows date picker (DateTimePicker), which Mono's leaves short, for the
' date cells of the project's grids (src/CalendarCell.vb: 生年月日, 大会記録の日付): on Windows the first field of the
' date (the year of yyyy/MM/dd) is selected when the picker is edited, typed digits go into the selected field and a
' typed separator ("/") moves on to the next field. Mono's picker takes digits only into a field clicked first and
' ignores separators, so a date typed into the cell had no effect (the new swimmer kept the default date).
' Only under Mono.
Imports System.Reflection

Partial Public Class CalendarEditingControl

    Private Shared ReadOnly METHOD_SELECTED_PART As MethodInfo = GetType(DateTimePicker).GetMethod("GetSelectedPartIndex", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly METHOD_SELECT_PART As MethodInfo = GetType(DateTimePicker).GetMethod("SelectPart", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly METHOD_SELECT_NEXT_PART As MethodInfo = GetType(DateTimePicker).GetMethod("SelectNextPart", BindingFlags.Instance Or BindingFlags.NonPublic)

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        If Type.GetType("Mono.Runtime") Is Nothing OrElse METHOD_SELECTED_PART Is Nothing OrElse METHOD_SELECT_PART Is Nothing OrElse METHOD_SELECT_NEXT_PART Is Nothing OrElse Char.IsControl(e.KeyChar) Then
            MyBase.OnKeyPress(e)
            Return
        End If
        If CInt(METHOD_SELECTED_PART.Invoke(Me, Nothing)) < 0 Then METHOD_SELECT_PART.Invoke(Me, New Object() {0})
        If Char.IsDigit(e.KeyChar) Then
            MyBase.OnKeyPress(e)
        Else
            METHOD_SELECT_NEXT_PART.Invoke(Me, Nothing)
            e.Handled = True
        End If
    End Sub

End Class
