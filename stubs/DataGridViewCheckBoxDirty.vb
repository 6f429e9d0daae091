' Stands in for what the .NET Framework's DataGridView does with a check box cell and Mono's leaves out:
' - clicking the check box of the current cell marks the cell dirty (NotifyCurrentCellDirty raises
'   CurrentCellDirtyStateChanged), where the project's grids commit it at once (dgvRecord 除外, dgvWinNew 認定);
' - a CellValueChanged handler that rebinds the grid (ResetView8) makes Mono's EndEdit commit the same cell again,
'   raising CellValueChanged inside itself without end; .NET commits a cell once, so the nested raise is dropped;
' - the rebinding leaves no current cell, and the dirty state that goes with it is not reported (the handlers read
'   CurrentCell);
' - a grid hidden while it holds the focus (the view changes, as after 除外) has its row validated as .NET does when
'   the focus moves on; Mono moves no focus, tells a hidden panel's children nothing and validates nothing.
' Only under Mono.
Partial Public Class DataGridViewEX

    Private _CellValueChanging As Boolean = False

    Protected Overrides Sub OnCellContentClick(e As DataGridViewCellEventArgs)
        MyBase.OnCellContentClick(e)
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso IsCurrentCellInEditMode AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then NotifyCurrentCellDirty(True)
    End Sub

    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
        If Type.GetType("Mono.Runtime") Is Nothing OrElse Parent Is Nothing Then Return
        RemoveHandler Parent.VisibleChanged, AddressOf Parent_VisibleChanged
        AddHandler Parent.VisibleChanged, AddressOf Parent_VisibleChanged
    End Sub

    Private Sub Parent_VisibleChanged(sender As Object, e As EventArgs)
        If Not Parent.Visible AndAlso FindForm() IsNot Nothing AndAlso FindForm().ActiveControl Is Me AndAlso CurrentCellAddress.Y >= 0 AndAlso Not _RowLeaving Then LeaveRow()
    End Sub

    Protected Overrides Sub OnCurrentCellDirtyStateChanged(e As EventArgs)
        If CurrentCell Is Nothing AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then Return
        MyBase.OnCurrentCellDirtyStateChanged(e)
    End Sub

    Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
        If _CellValueChanging AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then Return
        _CellValueChanging = True
        Try
            MyBase.OnCellValueChanged(e)
        Finally
            _CellValueChanging = False
        End Try
    End Sub

End Class
