' Stands in for the .NET Framework's DataGridView sizing of Fill columns, which Mono's leaves short: .NET shares the
' free width among the Fill columns again whenever a column is shown or hidden; Mono does it when a column is set to
' Fill and on a layout (a resize) only. The project's grids set a column to Fill and then hide the columns after it
' (距離 of the split-time grid in view 1), so the Fill column kept the width left beside the not yet hidden columns,
' i.e. none, until the window was resized. Here the Fill columns are sized again before a paint when the shown
' columns or the width changed since they were last sized (OnPaint in DataGridViewRowEvents.vb), or the grid was bound
' again (its new columns: 組 of view 1's heat list stayed 5 wide after ランキング作成). Only under Mono.
Imports System.Reflection

Partial Public Class DataGridViewEX

    Private Shared ReadOnly METHOD_AUTO_FILL As MethodInfo = GetType(DataGridView).GetMethod("AutoFillColumnsInternal", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private _FillLayout As String = ""

    Private Sub FillColumns()
        If Not MONO_RUNTIME OrElse METHOD_AUTO_FILL Is Nothing OrElse Not Columns.Cast(Of DataGridViewColumn).Any(Function(c) c.Visible AndAlso c.InheritedAutoSizeMode = DataGridViewAutoSizeColumnMode.Fill) Then Return
        Dim layout As String = ClientSize.Width & ":" & String.Join(",", Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Index))
        If layout = _FillLayout Then Return
        _FillLayout = layout
        METHOD_AUTO_FILL.Invoke(Me, Nothing)
    End Sub

    Protected Overrides Sub OnDataSourceChanged(e As EventArgs)
        _FillLayout = ""
        MyBase.OnDataSourceChanged(e)
    End Sub

End Class
