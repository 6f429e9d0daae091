' Stands in for the .NET Framework's DataGridView scrolling where Mono's goes wrong:
' - FirstDisplayedScrollingRowIndex: Mono's only stores the value (the grid does not scroll, and the getter returns the
'   stored value, not the first displayed row), so a click in view 1's program or heat list left the race grid where
'   it was. Here the setter scrolls the grid as the wheel does, no further than the scroll bar goes (beyond it, Mono's
'   scrolling up to a new current cell fell short: view 1's search from the last heat), and the getter reads the first
'   displayed row;
' - Mono counts hidden columns as shown when it scrolls a clicked cell into view, so in a grid whose columns all fit
'   (no horizontal scroll bar) it scrolled the first columns out of sight with no way back (the award dialog's tick
'   column); .NET never scrolls such a grid sideways. Here it is kept at its left edge.
' Only under Mono.
Imports System.Reflection

Partial Public Class DataGridViewEX

    Private Shared ReadOnly FIELD_FIRST_ROW As FieldInfo = GetType(DataGridView).GetField("first_row_index", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly METHOD_VSCROLL As MethodInfo = GetType(DataGridView).GetMethod("OnVScrollBarScroll", BindingFlags.Instance Or BindingFlags.NonPublic)

    Public Shadows Property FirstDisplayedScrollingRowIndex As Integer
        Get
            Return If(MONO_RUNTIME AndAlso FIELD_FIRST_ROW IsNot Nothing, CInt(FIELD_FIRST_ROW.GetValue(Me)), MyBase.FirstDisplayedScrollingRowIndex)
        End Get
        Set(value As Integer)
            MyBase.FirstDisplayedScrollingRowIndex = value
            If Not MONO_RUNTIME OrElse METHOD_VSCROLL Is Nothing Then Return
            Dim offset As Integer = Math.Max(Math.Min(Rows.Cast(Of DataGridViewRow).Take(value).Where(Function(r) r.Visible).Sum(Function(r) r.Height), VerticalScrollBar.Maximum - VerticalScrollBar.LargeChange + 1), 0)
            VerticalScrollBar.Value = offset
            METHOD_VSCROLL.Invoke(Me, New Object() {VerticalScrollBar, New ScrollEventArgs(ScrollEventType.ThumbPosition, offset)})
        End Set
    End Property

    Protected Overrides Sub OnScroll(e As ScrollEventArgs)
        If MONO_RUNTIME AndAlso Visible AndAlso Not HorizontalScrollBar.Visible AndAlso FIELD_FIRST_COLUMN IsNot Nothing Then
            FIELD_FIRST_COLUMN.SetValue(Me, 0)
            HorizontalScrollingOffset = 0
        End If
        MyBase.OnScroll(e)
    End Sub

End Class
