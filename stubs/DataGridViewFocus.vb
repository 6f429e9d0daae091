' Stands in for the focus the .NET Framework's DataGridView takes when it is clicked: .NET focuses the grid on a
' mouse press on its cells or headers (before the current cell moves); Mono's leaves the focus where it was, so the
' grid got no Enter / GotFocus, Focused stayed False and frmMain's GetDataGridView found no grid (the left menu's
' 切り取り / コピー / 貼り付け did nothing, Delete went to the grid focused before). As in .NET, a press (WM_LBUTTONDOWN)
' whose focus the grid left keeps (its row refused in Validating, DataGridViewRowEvents.vb) does nothing. Only under Mono.
Partial Public Class DataGridViewEX

    Private Sub DataGridViewEX_MouseDownFocus(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' 編集中（編集コントロールにフォーカス）のときはそのまま
        If MONO_RUNTIME AndAlso e.Button = MouseButtons.Left AndAlso CanFocus AndAlso Not ContainsFocus Then Focus()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        ' .NET は押された表にまずフォーカスを移し、前の表が行の検証で断ったとき（Validating）は押しても動かない
        If MONO_RUNTIME AndAlso m.Msg = &H201 AndAlso CanFocus AndAlso Not ContainsFocus AndAlso Not Focus() Then Return
        MyBase.WndProc(m)
    End Sub

End Class
