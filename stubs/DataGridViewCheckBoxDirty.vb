' Stands in for what the .NET Framework's DataGridView does with a check box cell and Mono's leaves out:
' - clicking the check box of the current cell marks the cell dirty (NotifyCurrentCellDirty raises
'   CurrentCellDirtyStateChanged), where the project's grids commit it at once (dgvRecord 除外, dgvWinNew 認定);
' - a CellValueChanged handler that rebinds the grid (ResetView8) makes Mono's EndEdit commit the same cell again,
'   raising CellValueChanged inside itself without end; .NET commits a cell once, so the nested raise is dropped;
' - the rebinding leaves no current cell, and the dirty state that goes with it is not reported (the handlers read
'   CurrentCell).
' Only under Mono.
Partial Public Class DataGridViewEX

    Private _CellValueChanging As Boolean = False

    Protected Overrides Sub OnCellContentClick(e As DataGridViewCellEventArgs)
        MyBase.OnCellContentClick(e)
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso IsCurrentCellInEditMode AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell Then NotifyCurrentCellDirty(True)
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
