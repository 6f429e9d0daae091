' Stands in for what the .NET Framework's DataGridView does with a check box cell and Mono's leaves out:
' - clicking the check box of the current cell marks the cell dirty (NotifyCurrentCellDirty raises
'   CurrentCellDirtyStateChanged), where the project's grids commit it at once (dgvRecord 除外, dgvWinNew 認定);
' - a CellValueChanged handler that rebinds the grid (ResetView8) makes Mono's EndEdit commit the same cell again,
'   raising CellValueChanged inside itself without end; .NET commits a cell once, so the nested raise is dropped;
' - the rebinding leaves no current cell, and the dirty state that goes with it is not reported (the handlers read
'   CurrentCell);
' - a grid hidden while it holds the focus (the view changes, as after 除外) has its row validated as .NET does when
'   the focus moves on; Mono moves no focus, tells a hidden panel's children nothing and validates nothing.
' - a check box committed at once by a CurrentCellDirtyStateChanged handler (dgvWinNew 認定不可) is no longer dirty,
'   as in .NET, so the next click is reported (and committed) again; Mono kept the cell dirty, and its EndEdit, when
'   the row is left or the grid rebuilt (すべて認定), committed the unchanged box again, raising CellValueChanged;
' - only the left button toggles a check box (Mono toggled it on a right-click too);
' - a check box only entered, not changed, is not committed when the cell or row is left: Mono begins its edit on a
'   mouse press (the right-click for 除外's menu) and its EndEdit commits any cell in edit mode, so the 除外 cell's Null
'   became False and the row Modified, and dgvRecord_RowValidated stored that event again (すべて除外 gave 43 rows).
' Only under Mono.
Partial Public Class DataGridViewEX

    Private _CellValueChanging As Boolean = False

    Private _MouseButton As MouseButtons = MouseButtons.Left
    Private _CheckBoxCommitted As Boolean = False

    Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
        _MouseButton = e.Button
        Try
            MyBase.OnMouseClick(e)
        Finally
            _MouseButton = MouseButtons.Left
        End Try
    End Sub

    Protected Overrides Sub OnCellContentClick(e As DataGridViewCellEventArgs)
        If MONO_RUNTIME AndAlso _MouseButton <> MouseButtons.Left AndAlso e.ColumnIndex >= 0 AndAlso TypeOf Columns(e.ColumnIndex) Is DataGridViewCheckBoxColumn Then Return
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

    ''' <summary>変えていないチェックボックスの編集は、.NET のように値を確定せずに終える（行を離れる・セルを移る前に）</summary>
    Private Sub EndUnchangedCheckBoxEdit()
        If MONO_RUNTIME AndAlso IsCurrentCellInEditMode AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell AndAlso METHOD_SET_IN_EDIT_MODE IsNot Nothing AndAlso
            Not CType(CurrentCell, DataGridViewCheckBoxCell).EditingCellValueChanged Then METHOD_SET_IN_EDIT_MODE.Invoke(CurrentCell, New Object() {False})
    End Sub

    Protected Overrides Sub OnCurrentCellDirtyStateChanged(e As EventArgs)
        If CurrentCell Is Nothing AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then Return
        _CheckBoxCommitted = False
        MyBase.OnCurrentCellDirtyStateChanged(e)
        ' 画面がすぐ確定したチェックボックスは、.NET と同じく汚れていない（追加中の行は、行を離れるまで汚れたまま）
        If _CheckBoxCommitted AndAlso Not _RowLeaving AndAlso IsCurrentCellDirty AndAlso IsCurrentCellInEditMode AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell AndAlso
            Not IsAddedRow(CurrentRow) Then NotifyCurrentCellDirty(False)
    End Sub

    Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
        If _CellValueChanging AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then Return
        Dim checkBox As Boolean = MONO_RUNTIME AndAlso IsCurrentCellInEditMode AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell AndAlso e.RowIndex = CurrentCellAddress.Y AndAlso e.ColumnIndex = CurrentCellAddress.X
        ' Mono の EndEdit が変わっていないチェックボックスを確定し直したもの
        If checkBox AndAlso Not IsCurrentCellDirty Then Return
        _CheckBoxCommitted = checkBox
        _CellValueChanging = True
        Try
            MyBase.OnCellValueChanged(e)
        Finally
            _CellValueChanging = False
        End Try
    End Sub

End Class
