' Stands in for what the .NET Framework's DataGridView does and Mono's leaves out, for the project's grids:
' - IsCurrentCellDirty / CurrentCellDirtyStateChanged: Mono's editing controls never call NotifyCurrentCellDirty,
'   so the flag stays False. Here an edit sets it, and it stays set until the row is left (in Mono
'   IsCurrentRowDirty reads the same flag);
' - DefaultValuesNeeded when the new row is entered, and RowValidating / RowValidated when a row is left or the grid
'   is validated (Validating, after Leave), with the bound row's edit committed in between; a row refused there keeps
'   the focus in the grid (Mono gave it to the SplitContainer after the handler's message, so ESC did not reach view
'   0's club grid), and the grid clicked does not move (DataGridViewFocus.vb);
' - after ending or cancelling an edit in the row being added, Mono moves on to the next new row, which adds
'   another row and commits the first; .NET stays in the row;
' - Mono adds a row (AddNew) whenever the current cell reaches the new row, also while it rebuilds its rows
'   for a re-filtered list, which left a blank pending row in the list; that one is not added;
' - a row being added that is left untouched is cancelled before the move, as in .NET; Mono cancels it in the
'   middle of the move, moving the current cell (and raising CurrentCellChanged) as rows go, and when the grids
'   are rebuilt with such a row (ResetView0 after an import) it read a removed cell and failed;
' - moving from cell to cell in a row being added that is not yet edited, Mono cancels the row in the middle of the
'   move and enters a cell of the removed row (the relay grid's new row closed the program); .NET keeps the row
'   until it is left;
' - Mono keeps the index of the first displayed column when the columns are cleared, and the next paint then
'   fails (the application closes);
' - Mono's DataGridViewComboBoxCell shows its value (an ID) instead of the matching DisplayMember text, and its
'   editing box, bound to a list, starts on the list's last choice instead of the cell's value; and a list given
'   to the column later (the relay legs get the club's swimmers) reaches only the column's template, not its cells,
'   so the box listed another club's swimmers;
' - Mono's RowPostPaint gives a row style without the grid's ForeColor and Font (.NET's inherits them), so
'   the row numbers were drawn in Color.Empty, i.e. not at all.
' Only under Mono; on the .NET Framework the base class does all of this.
Imports System.ComponentModel
Imports System.Reflection

Partial Public Class DataGridViewEX

    Private Shared ReadOnly MONO_RUNTIME As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
    Private Shared ReadOnly FIELD_CELL_DIRTY As FieldInfo = GetType(DataGridView).GetField("isCurrentCellDirty", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly FIELD_CURRENT_CELL As FieldInfo = GetType(DataGridView).GetField("currentCell", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly METHOD_REMOVE_ROW As MethodInfo = GetType(DataGridViewRowCollection).GetMethod("RemoveAtInternal", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly FIELD_EDITING_ROW As FieldInfo = GetType(DataGridView).GetField("editing_row", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly FIELD_NEW_ROW_EDITING As FieldInfo = GetType(DataGridView).GetField("new_row_editing", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly METHOD_PREPARE_EDITING_ROW As MethodInfo = GetType(DataGridView).GetMethod("PrepareEditingRow", BindingFlags.Instance Or BindingFlags.NonPublic)
    Private Shared ReadOnly FIELD_FIRST_COLUMN As FieldInfo = GetType(DataGridView).GetField("first_col_index", BindingFlags.Instance Or BindingFlags.NonPublic)

    Private _InCore As Boolean = False
    Private _RowLeaving As Boolean = False
    Private _BeginningEdit As Boolean = False
    Private _AddingRow As Boolean = False
    Private _CancellingAdd As Boolean = False
    Private _KeepAddedRow As Boolean = False
    Private _Refused As Boolean = False
    Private _Manager As CurrencyManager

    Public Overrides Sub NotifyCurrentCellDirty(dirty As Boolean)
        MyBase.NotifyCurrentCellDirty(dirty)
        If Not MONO_RUNTIME OrElse FIELD_CELL_DIRTY Is Nothing OrElse IsCurrentCellDirty = dirty Then Return
        FIELD_CELL_DIRTY.SetValue(Me, dirty)
        If dirty Then ShowNewRowBelow()   ' DataGridViewEscape.vb
        ' as in .NET the bound row's edit begins with its first change, so that ESC can cancel it (DataGridViewEscape.vb)
        If dirty AndAlso CurrentRow IsNot Nothing AndAlso TypeOf CurrentRow.DataBoundItem Is DataRowView Then CType(CurrentRow.DataBoundItem, DataRowView).BeginEdit()
        OnCurrentCellDirtyStateChanged(EventArgs.Empty)
    End Sub

    Public Overrides Function BeginEdit(selectAll As Boolean) As Boolean
        _BeginningEdit = True
        Dim column As DataGridViewComboBoxColumn = If(MONO_RUNTIME AndAlso CurrentCell IsNot Nothing, TryCast(CurrentCell.OwningColumn, DataGridViewComboBoxColumn), Nothing)
        If column IsNot Nothing AndAlso TypeOf CurrentCell Is DataGridViewComboBoxCell Then CType(CurrentCell, DataGridViewComboBoxCell).DataSource = column.DataSource
        Try
            Return MyBase.BeginEdit(selectAll)
        Finally
            _BeginningEdit = False
        End Try
    End Function

    Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
        MyBase.OnEditingControlShowing(e)
        If Not MONO_RUNTIME Then Return
        ' 編集コントロールは使い回されるので、付け直す
        RemoveHandler e.Control.TextChanged, AddressOf EditingControl_TextChanged
        If TypeOf e.Control Is ComboBox AndAlso ComboList(CurrentCell) IsNot Nothing Then
            CType(e.Control, ComboBox).SelectedIndex = CType(e.Control, ComboBox).FindStringExact(Convert.ToString(CurrentCell.FormattedValue))
        End If
        AddHandler e.Control.TextChanged, AddressOf EditingControl_TextChanged
    End Sub

    Private Sub EditingControl_TextChanged(sender As Object, e As EventArgs)
        If Not _BeginningEdit AndAlso IsCurrentCellInEditMode Then NotifyCurrentCellDirty(True)
    End Sub

    Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean, validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
        If Not MONO_RUNTIME Then Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        ' 新しい行を追加する途中の Mono の移動はすべて止め、追加のあとで追加した行へ移る
        If _AddingRow Then Return True
        If _InCore OrElse _RowLeaving Then
            If _CancellingAdd Then Return True
            ' Mono が行の確定・取消の途中で新しい行へ移ろうとするのは止める
            If rowIndex >= 0 AndAlso Rows(rowIndex).IsNewRow AndAlso Rows(rowIndex).DataBoundItem Is Nothing Then Return True
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End If

        If columnIndex <> CurrentCellAddress.X OrElse rowIndex <> CurrentCellAddress.Y Then EndUnchangedCheckBoxEdit()   ' DataGridViewCheckBoxDirty.vb
        If (columnIndex <> CurrentCellAddress.X OrElse rowIndex <> CurrentCellAddress.Y) AndAlso Not CommitTextEdit() Then Return False
        Dim intRow As Integer = CurrentCellAddress.Y
        If intRow >= 0 AndAlso rowIndex >= 0 AndAlso rowIndex <> intRow AndAlso Not LeaveRow() Then Return False
        _InCore = True
        ' 同じ追加途中の行の中の移動では、Mono に行を取り消させない（OnCellLeave で戻す）
        _KeepAddedRow = rowIndex = intRow AndAlso columnIndex >= 0 AndAlso Not IsCurrentCellInEditMode AndAlso FIELD_NEW_ROW_EDITING IsNot Nothing AndAlso
            CBool(FIELD_NEW_ROW_EDITING.GetValue(Me)) AndAlso CurrentRow IsNot Nothing AndAlso IsAddedRow(CurrentRow)
        If _KeepAddedRow Then FIELD_NEW_ROW_EDITING.SetValue(Me, False)
        Try
            If intRow >= 0 AndAlso rowIndex <> intRow AndAlso CurrentRow IsNot Nothing AndAlso FIELD_NEW_ROW_EDITING IsNot Nothing AndAlso FIELD_EDITING_ROW IsNot Nothing AndAlso CBool(FIELD_NEW_ROW_EDITING.GetValue(Me)) Then CancelAddedRow()
            If Not MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick) Then Return False
        Finally
            _InCore = False
            If _KeepAddedRow Then FIELD_NEW_ROW_EDITING.SetValue(Me, True)
            _KeepAddedRow = False
        End Try
        If CurrentCellAddress.Y <> intRow Then
            NotifyCurrentCellDirty(False)
            If CurrentRow IsNot Nothing AndAlso IsAddedRow(CurrentRow) Then OnDefaultValuesNeeded(New DataGridViewRowEventArgs(CurrentRow))
        End If
        Return True
    End Function

    ''' <summary>
    ''' 何も入力されずに離れる追加途中の行を、.NET のように移る前に取り消して新しい行に戻す。Mono の取消は移る途中で
    ''' 行を消し、そのたびに現在のセルを動かして（画面の CurrentCellChanged も呼ぶ）、表を作り直すとき（インポート後の
    ''' ResetView0）には消えたセルを読んで落ちる。
    ''' </summary>
    Private Sub CancelAddedRow()
        If CurrentRow.DataBoundItem Is Nothing AndAlso CurrentRow.Index = Rows.Count - 1 Then
            ' 一覧がもう取り消した（絞り込みの変更など）：その行を新しい行とし、Mono が一覧から行を作り直す
            FIELD_NEW_ROW_EDITING.SetValue(Me, False)
            FIELD_EDITING_ROW.SetValue(Me, CurrentRow)
            Return
        End If
        If Not IsAddedRow(CurrentRow) OrElse METHOD_PREPARE_EDITING_ROW Is Nothing Then Return
        Dim intColumn As Integer = CurrentCellAddress.X
        Dim intRow As Integer = CurrentCellAddress.Y
        FIELD_NEW_ROW_EDITING.SetValue(Me, False)
        _CancellingAdd = True
        Try
            CType(CurrentRow.DataBoundItem, DataRowView).CancelEdit()
            METHOD_PREPARE_EDITING_ROW.Invoke(Me, New Object() {False, False})
        Finally
            _CancellingAdd = False
        End Try
        If intRow < Rows.Count Then FIELD_CURRENT_CELL.SetValue(Me, Rows(intRow).Cells(intColumn))
    End Sub

    Protected Overrides Sub OnUserAddedRow(e As DataGridViewRowEventArgs)
        If Not MONO_RUNTIME OrElse FIELD_CURRENT_CELL Is Nothing Then
            MyBase.OnUserAddedRow(e)
            Return
        End If
        ' Mono は行を作り直す途中（Rows.Clear）でも新しい行へ移って行を足す。表と一覧の行数が合わないときは足さない
        Dim manager As CurrencyManager = If(DataSource Is Nothing OrElse BindingContext Is Nothing, Nothing, TryCast(BindingContext(DataSource, DataMember), CurrencyManager))
        If manager IsNot Nothing AndAlso Rows.Count - 1 <> manager.Count Then Return
        ' Mono は追加の途中で現在のセルを動かし、そのたびに追加を取り消しては足し直すので、
        ' 途中の移動は止め、追加した行（最後の行）へ移る
        Dim intColumn As Integer = CurrentCellAddress.X
        _AddingRow = True
        Try
            MyBase.OnUserAddedRow(e)
        Finally
            _AddingRow = False
        End Try
        If CurrentRow IsNot Nothing AndAlso CurrentRow.DataGridView Is Me AndAlso CurrentRow.Index = Rows.Count - 1 AndAlso IsAddedRow(CurrentRow) Then Return
        FIELD_CURRENT_CELL.SetValue(Me, Nothing)
        MyBase.SetCurrentCellAddressCore(intColumn, Rows.Count - 1, True, False, False)
    End Sub

    Protected Overrides Sub OnDataBindingComplete(e As DataGridViewBindingCompleteEventArgs)
        MyBase.OnDataBindingComplete(e)
        If Not MONO_RUNTIME OrElse METHOD_REMOVE_ROW Is Nothing Then Return
        If _Manager IsNot Nothing Then RemoveHandler _Manager.ListChanged, AddressOf Manager_ListChanged
        _Manager = Nothing
        If DataSource Is Nothing OrElse BindingContext Is Nothing Then Return
        _Manager = TryCast(BindingContext(DataSource, DataMember), CurrencyManager)
        If _Manager IsNot Nothing Then AddHandler _Manager.ListChanged, AddressOf Manager_ListChanged
    End Sub

    Private Sub Manager_ListChanged(sender As Object, e As ListChangedEventArgs)
        ' 追加途中の行が確定すると一覧は ItemAdded をもう一度送り、Mono はそのたびに行を足すので、余分な行を除く
        If e.ListChangedType <> ListChangedType.ItemAdded Then Return
        Dim intRows As Integer = _Manager.Count
        If Rows.Count > 0 AndAlso Rows(Rows.Count - 1).IsNewRow AndAlso Rows(Rows.Count - 1).DataBoundItem Is Nothing Then intRows += 1
        Do While Rows.Count > intRows
            METHOD_REMOVE_ROW.Invoke(Rows, New Object() {_Manager.Count})
        Loop
    End Sub

    Protected Overrides Sub OnCellFormatting(e As DataGridViewCellFormattingEventArgs)
        MyBase.OnCellFormatting(e)
        If Not MONO_RUNTIME OrElse e.FormattingApplied OrElse e.ColumnIndex < 0 OrElse e.Value Is Nothing OrElse e.Value Is DBNull.Value Then Return
        Dim column As DataGridViewComboBoxColumn = TryCast(Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
        If column Is Nothing OrElse column.ValueMember = "" OrElse column.DisplayMember = "" Then Return
        Dim list As IList = If(TypeOf column.DataSource Is IListSource, CType(column.DataSource, IListSource).GetList(), TryCast(column.DataSource, IList))
        If list Is Nothing Then Return
        For Each item As Object In list
            Dim row As DataRowView = TryCast(item, DataRowView)
            If row IsNot Nothing AndAlso Convert.ToString(row(column.ValueMember)) = Convert.ToString(e.Value) Then
                e.Value = row(column.DisplayMember)
                e.FormattingApplied = True
                Return
            End If
        Next
    End Sub

    Protected Overrides Sub OnCellLeave(e As DataGridViewCellEventArgs)
        If _KeepAddedRow Then FIELD_NEW_ROW_EDITING.SetValue(Me, True)
        _KeepAddedRow = False
        MyBase.OnCellLeave(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If MONO_RUNTIME AndAlso FIELD_FIRST_COLUMN IsNot Nothing AndAlso CInt(FIELD_FIRST_COLUMN.GetValue(Me)) >= Columns.Count Then FIELD_FIRST_COLUMN.SetValue(Me, 0)
        FillColumns()   ' DataGridViewFill.vb
        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnRowPostPaint(e As DataGridViewRowPostPaintEventArgs)
        If MONO_RUNTIME Then
            ' .NET の行のスタイル：グリッドの既定、行の既定、交互の行、行自身の順に重ねる
            Dim style As New DataGridViewCellStyle(DefaultCellStyle)
            style.ApplyStyle(RowsDefaultCellStyle)
            If e.RowIndex Mod 2 = 1 Then style.ApplyStyle(AlternatingRowsDefaultCellStyle)
            style.ApplyStyle(e.InheritedRowStyle)
            e = New DataGridViewRowPostPaintEventArgs(Me, e.Graphics, e.ClipBounds, e.RowBounds, e.RowIndex, e.State, e.ErrorText, style, e.IsFirstDisplayedRow, e.IsLastVisibleRow)
        End If
        MyBase.OnRowPostPaint(e)
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        If MONO_RUNTIME AndAlso Not _InCore AndAlso Not _RowLeaving AndAlso CurrentCellAddress.Y >= 0 AndAlso LeaveRow(False) AndAlso
            CurrentRow IsNot Nothing AndAlso IsAddedRow(CurrentRow) AndAlso Not IsCurrentCellDirty Then
            ' 何も入力されなかった追加行は、表を離れるときにも取り消す
            _RowLeaving = True
            ' Mono の CancelEdit は取り消した行のセルへ移ろうとして落ちる（団体の新しい行から所属の表へ）ので、移る前の取消と同じにする
            If FIELD_NEW_ROW_EDITING IsNot Nothing AndAlso CBool(FIELD_NEW_ROW_EDITING.GetValue(Me)) Then CancelAddedRow() Else CancelEdit()
            _RowLeaving = False
            If CurrentCell IsNot Nothing AndAlso CurrentCell.DataGridView IsNot Me Then FIELD_CURRENT_CELL.SetValue(Me, Nothing)
        End If
        MyBase.OnLeave(e)
    End Sub

    ' .NET は表を離れる行を Leave のあとの Validating で検証し、断られるとフォーカスは表に残り、押された表は動かない（DataGridViewFocus.vb）
    ' Mono の TextBox は一度の押下で二度フォーカスを取る（FocusInternal、WmLButtonDown）：断った行はその押下の中では検証し直さない
    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        If MONO_RUNTIME AndAlso ContainsFocus AndAlso Not _InCore AndAlso Not _RowLeaving AndAlso CurrentCellAddress.Y >= 0 AndAlso (_Refused OrElse Not LeaveRow()) Then
            If Not _Refused Then _Refused = True : BeginInvoke(New MethodInvoker(Sub() _Refused = False))
            e.Cancel = True
        End If
        MyBase.OnValidating(e)
    End Sub

    ''' <summary>
    ''' 現在の行を離れるときの検証と確定。False のときは行に留まる。validate が False のときは編集の確定だけ（表を離れる Leave）
    ''' </summary>
    Private Function LeaveRow(Optional validate As Boolean = True) As Boolean
        _RowLeaving = True
        Try
            EndUnchangedCheckBoxEdit()
            If Not CommitTextEdit() OrElse IsCurrentCellInEditMode AndAlso Not EndEdit() Then Return False
            If Not validate Then Return True
            Dim row As DataGridViewRow = CurrentRow
            ' a row the list has dropped (Mono leaves it while removing it: Delete, ESC) is not validated, as in .NET
            If row Is Nothing OrElse row.DataBoundItem Is Nothing AndAlso (row.IsNewRow OrElse DataSource IsNot Nothing) Then Return True
            ' 何も入力されなかった追加行は移る前に取り消す（CancelAddedRow）
            If IsAddedRow(row) AndAlso Not IsCurrentCellDirty Then Return True
            Dim args As New DataGridViewCellCancelEventArgs(CurrentCellAddress.X, row.Index)
            Dim focused As Boolean = ContainsFocus
            OnRowValidating(args)
            ' 断られた行に留まるとき、.NET はフォーカスを表に戻す（Mono は処理のメッセージのあと、分割コンテナに返した）
            If args.Cancel AndAlso focused Then Focus()
            If args.Cancel Then Return False
            If TypeOf row.DataBoundItem Is DataRowView Then CType(row.DataBoundItem, DataRowView).EndEdit()
            OnRowValidated(New DataGridViewCellEventArgs(CurrentCellAddress.X, row.Index))
            NotifyCurrentCellDirty(False)
            Return True
        Finally
            _RowLeaving = False
        End Try
    End Function

    Private Shared Function IsAddedRow(row As DataGridViewRow) As Boolean
        Return TypeOf row.DataBoundItem Is DataRowView AndAlso CType(row.DataBoundItem, DataRowView).IsNew
    End Function

End Class
